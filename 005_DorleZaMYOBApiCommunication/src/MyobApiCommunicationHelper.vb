''' <summary>
''' Posts a customer to the Customer route of an already logged-in service and discards the
''' response, including any failure status.
''' </summary>
Public Class MyobApiCommunicationHelper

    Public Sub CreateCustomer(service As DorleZa.MYOBApiCommunication.MyobAdvancedRestService, customerJson As MyobAdvancedJson_Customer)
        Dim op As String = service.GetUri(MyobAdvancedRestService.ApiOperations.Customers)
        service.AuthenticatedPost(op, customerJson)
        Return
    End Sub

End Class
