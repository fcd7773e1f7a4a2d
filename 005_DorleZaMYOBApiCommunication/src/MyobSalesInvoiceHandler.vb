Imports System.Net.Http

''' <summary>
''' Used to handle REST operations on sales invoices for the MYOB Advanced Accounting API
''' </summary>
Public Class MyobSalesInvoiceHandler

    Public Function Create(service As MyobAdvancedRestService, json As MyobAdvancedJson_SalesInvoice, ByRef errMsg As String) As HttpResponseMessage
        Dim url = service.GetUri(MyobAdvancedRestService.ApiOperations.SalesInvoice)
        Dim result = service.AuthenticatedPut(Of MyobAdvancedJson_SalesInvoice)(url, json)

        If Not result.IsSuccessStatusCode Then
            errMsg = "Error creating Sales Invoice: " + service.GetResponseErrorMessage(result)
        End If
        Return result
    End Function

End Class
