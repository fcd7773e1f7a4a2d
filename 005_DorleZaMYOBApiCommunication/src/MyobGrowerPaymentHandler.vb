Imports System.Net.Http

''' <summary>
''' Used to handle REST operations on grower payments (bills) for the MYOB Advanced Accounting API
''' </summary>
Public Class MyobGrowerPaymentHandler

    Public Function Create(service As MyobAdvancedRestService, json As MyobAdvancedJson_GrowerPayment, ByRef errMsg As String) As HttpResponseMessage
        Dim url = service.GetUri(MyobAdvancedRestService.ApiOperations.Bill)
        Dim result = service.AuthenticatedPut(Of MyobAdvancedJson_GrowerPayment)(url, json)

        If Not result.IsSuccessStatusCode Then
            errMsg = "Error creating Grower Payment: " + service.GetResponseErrorMessage(result)
        End If
        Return result
    End Function

End Class
