' Fetches one site's suppliers with an authenticated GET. The site code is concatenated directly
' onto the operation's URI string.
Imports System.Net.Http
Imports DorleZa.BusinessObjects
Public Class SupplierHandler
    Public Function GetSuppliers(ByVal webApiHelper As WebApiCommunicationHelper,
                                 ByVal siteCode As String,
                                 ByRef errMsg As String) As IEnumerable(Of SupplierJson)
        Dim uri = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.Suppliers) &
                  siteCode
        Dim response As HttpResponseMessage = webApiHelper.AuthenticatedGet(uri)
        If response.IsSuccessStatusCode Then
            Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of SupplierJson))(response)
        Else
            ' On failure, errMsg carries the response's error text and Nothing is returned, so
            ' callers must test the result before using it.
            errMsg = "Error getting Suppliers: " + WebApiCommunicationHelper.GetResponseErrorMessage(response)
            Return Nothing
        End If
    End Function

End Class
