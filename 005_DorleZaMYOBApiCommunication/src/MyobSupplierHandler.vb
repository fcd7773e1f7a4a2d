Imports System.Net
Imports System.Net.Http

''' <summary>
''' Used to handle REST operations on suppliers for the MYOB Advanced Accounting API
''' </summary>
Public Class MyobSupplierHandler
    Implements IBaseApiHandler(Of MyobAdvancedJson_Supplier)

    ''' <summary>
    ''' Returns Nothing on any failure, not only when the supplier is missing, and puts the reason
    ''' in errMsg.
    ''' </summary>
    Public Function GetSpecific(service As MyobAdvancedRestService, classID As String, ByRef errMsg As String) As MyobAdvancedJson_Supplier Implements IBaseApiHandler(Of MyobAdvancedJson_Supplier).GetSpecific
        Try
            Dim existing As MyobAdvancedJson_Supplier = Nothing
            Dim result = Me.LookupSupplier(service, classID, existing, errMsg)

            If (result.IsSuccessStatusCode) Then
                Return existing

            Else
                Throw New Exception("Error getting Supplier: " + service.GetResponseErrorMessage(result))
            End If

        Catch ex As Exception
            errMsg = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unlike GetSpecific there is no Try here, so exceptions from the request or from
    ''' deserialising reach the caller.
    ''' </summary>
    Public Function GetAll(service As MyobAdvancedRestService, ByRef errMsg As String) As IEnumerable(Of MyobAdvancedJson_Supplier) Implements IBaseApiHandler(Of MyobAdvancedJson_Supplier).GetAll
        Dim url = service.GetUri(MyobAdvancedRestService.ApiOperations.Suppliers)
        Dim result = service.AuthenticatedGet(url)

        If (result.IsSuccessStatusCode) Then
            Return JsonSerialisationHelper.GetJsonObject(Of IEnumerable(Of MyobAdvancedJson_Supplier))(result)

        Else
            errMsg = "Error getting Suppliers: " + service.GetResponseErrorMessage(result)
            Return Nothing
        End If
    End Function

    Public Function Create(service As MyobAdvancedRestService, json As MyobAdvancedJson_Supplier, ByRef errMsg As String) As HttpResponseMessage Implements IBaseApiHandler(Of MyobAdvancedJson_Supplier).Create
        Dim url = service.GetUri(MyobAdvancedRestService.ApiOperations.Suppliers)
        ' PUT acts as create-or-update. The expand option asks for PaymentInstructions in the
        ' returned body, which Update does not request.
        url += "?$expand=PaymentInstructions"

        ' The response is returned on failure too, so callers must check its status as well as
        ' errMsg.
        Dim result = service.AuthenticatedPut(Of MyobAdvancedJson_Supplier)(url, json)

        If (result.IsSuccessStatusCode) Then
            Return result
        Else
            errMsg = "Error creating Supplier: " + service.GetResponseErrorMessage(result)
            Return result
        End If
    End Function

    Public Function Update(service As MyobAdvancedRestService, json As MyobAdvancedJson_Supplier, ByRef errMsg As String) As HttpResponseMessage Implements IBaseApiHandler(Of MyobAdvancedJson_Supplier).Update
        Dim url = service.GetUri(MyobAdvancedRestService.ApiOperations.Suppliers)
        Dim result = service.AuthenticatedPut(Of MyobAdvancedJson_Supplier)(url, json)

        If (result.IsSuccessStatusCode) Then
            Return result
        Else
            errMsg = "Error updating Supplier: " + service.GetResponseErrorMessage(result)
            Return result
        End If
    End Function

    ''' <summary>
    ''' contactJson must not be Nothing, because its Address is read below.
    ''' </summary>
    Public Function CreateUpdateSupplier(service As MyobAdvancedRestService, json As MyobAdvancedJson_Supplier, contactJson As MyobAdvancedJson_Contact, ByRef errMsg As String) As HttpResponseMessage
        'Suppliers are created in MYOB by creating a business account and converting it into a supplier
        '  The Business Account is the supplier's contact.

        Dim businessHandler As New MyobBusinessAccountHandler
        Dim busAcctJson As New MyobAdvancedJson_BusinessAccount
        ' The business account shares the supplier's ID. That is what lets the LookupSupplier call
        ' below find the supplier after conversion.
        busAcctJson.BusinessAccountID = json.VendorID
        busAcctJson.Name = json.VendorName
        busAcctJson.MainContact = contactJson
        busAcctJson.MainAddress = contactJson.Address

        'Create or update the business account
        Dim result = businessHandler.Create(service, busAcctJson, errMsg)
        If Not result.IsSuccessStatusCode Then
            Return result
        Else

            'If the supplier doesn't already exist we need to convert the business account in MYOB into a supplier
            Dim existingSupplierJson As MyobAdvancedJson_Supplier = Nothing
            Dim lookup = Me.LookupSupplier(service, json.VendorID, existingSupplierJson, errMsg)
            If Not lookup.IsSuccessStatusCode AndAlso lookup.StatusCode <> HttpStatusCode.NotFound Then
                Return lookup
            End If
            If (existingSupplierJson Is Nothing) Then

                Dim result2 = businessHandler.ConvertToSupplier(service, busAcctJson, errMsg)
                If Not result2.IsSuccessStatusCode Then
                    Return result2
                End If

            End If

            'Create/Update the supplier which may wind up updating the business account's contact info
            Return Me.Create(service, json, errMsg)

        End If

    End Function

    Public Function Delete(service As MyobAdvancedRestService, json As MyobAdvancedJson_Supplier, ByRef errMsg As String) As HttpResponseMessage Implements IBaseApiHandler(Of MyobAdvancedJson_Supplier).Delete

        'Delete only if the item exists
        Dim exJson As MyobAdvancedJson_Supplier = Nothing
        Dim lookup = Me.LookupSupplier(service, json.VendorID, exJson, errMsg)
        If Not lookup.IsSuccessStatusCode AndAlso lookup.StatusCode <> HttpStatusCode.NotFound Then
            Return lookup
        End If
        If (exJson IsNot Nothing) Then

            Dim url = service.GetUri(MyobAdvancedRestService.ApiOperations.Suppliers)
            url += "/" + json.VendorID.value

            Dim result = service.AuthenticatedDelete(url)

            If (result.IsSuccessStatusCode) Then
                Return result
            Else
                errMsg = "Error deleting Supplier: " + service.GetResponseErrorMessage(result)
                Return result
            End If
        Else
            'Immitate a successful deletion
            Return New Http.HttpResponseMessage(HttpStatusCode.OK)
        End If
    End Function

    Private Function LookupSupplier(service As MyobAdvancedRestService, classID As String, ByRef existing As MyobAdvancedJson_Supplier, ByRef errMsg As String) As HttpResponseMessage
        existing = Nothing
        Dim url = service.GetUri(MyobAdvancedRestService.ApiOperations.Suppliers)
        ' The ID is appended as-is as the final path segment.
        url += "/" + classID
        Dim result = service.AuthenticatedGet(url)
        If (result.IsSuccessStatusCode) Then
            existing = JsonSerialisationHelper.GetJsonObject(Of MyobAdvancedJson_Supplier)(result)
        ElseIf result.StatusCode <> HttpStatusCode.NotFound Then
            errMsg = "Error getting Supplier: " + service.GetResponseErrorMessage(result)
        End If
        Return result
    End Function

End Class
