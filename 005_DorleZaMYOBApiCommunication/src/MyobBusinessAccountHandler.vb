Imports System.Net.Http

''' <summary>
''' Used to handle REST operations on business accounts for the MYOB Advanced Accounting API
''' </summary>
Public Class MyobBusinessAccountHandler

    Public Function Create(service As MyobAdvancedRestService, json As MyobAdvancedJson_BusinessAccount, ByRef errMsg As String) As HttpResponseMessage
        Dim url = service.GetUri(MyobAdvancedRestService.ApiOperations.BusinessAccount)
        ' PUT acts as create-or-update.
        Dim result = service.AuthenticatedPut(Of MyobAdvancedJson_BusinessAccount)(url, json)

        If Not result.IsSuccessStatusCode Then
            errMsg = "Error creating Business Account: " + service.GetResponseErrorMessage(result)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Runs the business account's convert-to-vendor action; an action takes the record as "entity" in the body.
    ''' </summary>
    Public Function ConvertToSupplier(service As MyobAdvancedRestService, json As MyobAdvancedJson_BusinessAccount, ByRef errMsg As String) As HttpResponseMessage
        Dim url = service.GetUri(MyobAdvancedRestService.ApiOperations.BusinessAccount)
        url += "/ConvertBusinessAccountToVendor"

        Dim result = service.AuthenticatedPost(url, New With {.entity = json})

        If Not result.IsSuccessStatusCode Then
            errMsg = "Error converting Business Account to Supplier: " + service.GetResponseErrorMessage(result)
        End If
        Return result
    End Function

End Class
