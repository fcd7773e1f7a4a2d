' Imports one customer's ship-to addresses from the web API as EntityAddress records.
' GetShipToAddresses sends an authorised GET for the company's addresses and returns the value
' array, throwing on a non-success status. The caller then passes the list, a loaded Customer and
' a DataMapping to CreateAndUpdateShipToAddresses. For each address it finds or adds a record
' keyed by customer ID and external code, copies the address fields, and links a facility and a
' transport company by code. Errors and save results go to an optional BCCustomer rather than a
' BCImport, and no progress is tracked.
Imports System.Net.Http
Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

Public Class BCShipToAddress
    Private client As New HttpClient
    Private _sysArgs As ISystemArguments
    Private _baseURL As String
    Private _token As String
    Private _companyName As String
    ''' <summary>
    ''' A BCCustomer here, so errors and results go to the customer import that drives this class.
    ''' </summary>
    Private _baseImport As BCCustomer

    Sub New(sysArgs As ISystemArguments, token As String, baseUrl As String, companyName As String, Optional importBase As BCCustomer = Nothing)
        _sysArgs = sysArgs
        _baseURL = baseUrl
        _token = token
        _companyName = companyName
        _baseImport = importBase
    End Sub

    Public Function GetShipToAddresses() As IEnumerable(Of BcShipToAddressJSON)
        'get the shipToAddresses using the API
        If client IsNot Nothing Then
            client.Dispose()
        End If
        client = New HttpClient
        ' The endpoint name is used exactly as the API expects it.
        Dim url As String = _baseURL + $"companies(name ='{_companyName}')/shiptoAddresss"
        client.DefaultRequestHeaders.Add("Authorization", $"Bearer {_token}")

        Dim getResponse As HttpResponseMessage = client.GetAsync(url).Result
        If Not getResponse.IsSuccessStatusCode Then
            Throw New Exception("Ship To Address import error: " & WebApiCommunicationHelper.GetResponseErrorMessage(getResponse))
        End If
        Return JsonSerialisationHelper.GetJsonObject(Of BcShipToAddressResponse)(getResponse).value
    End Function


    'TransportCompany/Facility lookup using Shipping Agent Code and Location Code
    'so we leave ones outside of BC alone

    Public Function CreateAndUpdateShipToAddresses(shipToAddresses As IEnumerable(Of BcShipToAddressJSON), customer As Customer, map As DataMapping) As IMethodResult

        'update/create address for each, with attributes from EntityAddress
        Dim cust = customer
        ' One EntityAddress object is reused; each pass either loads a match into it or resets it
        ' with AddNew.
        Dim ea As New EntityAddress(_sysArgs)
        Dim eaFilters As New EntityAddress.FilterArguments

        Dim tc As New TransportCompany(_sysArgs)
        Dim f As New Facility(_sysArgs)


        ' Keeps only the addresses whose customerNo equals this customer's code, so the full list
        ' can be passed once for each customer.
        For Each shipToAddress As BcShipToAddressJSON In shipToAddresses.Where(Function(x) x.customerNo = cust.CustomerCode)
            ' The match key is the customer ID plus the ship-to code stored as ExternalCode.
            Dim eaf As New EntityAddress.FilterArguments
            eaf.CustomerId("=") = cust.ID
            eaf.ExternalCode("=") = shipToAddress.code
            If ea.OpenRecordByFilterArguments(eaf).Result <> MethodResultStatus.Success Then
                ea.AddNew()
                ea.ExternalCode = shipToAddress.code
                ea.CustomerId = cust.ID
            End If
            ' Set on every pass, so existing records are also moved to the customer's current
            ' entity.
            ea.EntityId = cust.EntityId

            With shipToAddress
                ' Field mapping: name becomes CareOf, address becomes StreetNumber, address2
                ' becomes StreetRoad, county becomes Region, and countryRegionCode becomes
                ' Country.
                ea.CareOf = .name
                ea.StreetNumber = .address
                ea.StreetRoad = .address2
                ea.CityTown = .city
                ea.Region = .county
                ea.PostalCode = .postCode
                ea.Country = .countryRegionCode
            End With

            ' The address type comes from the mapping for every address imported.
            ea.EntityAddressTypeId = map.EntityAddressTypeId
            If f.OpenRecordByFacilityCode(shipToAddress.locationCode).Result = MethodResultStatus.Success Then
                ea.SourceFacilityId = f.ID
            Else
                ' -1 clears the facility link. An error is reported only when a location code was
                ' actually given, so a blank code clears the link silently.
                ea.SourceFacilityId = -1
                If _baseImport IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(shipToAddress.locationCode) Then
                    ' Reported only when a BCCustomer has been passed in.
                    _baseImport.ShowError($"Unable to find Facility: {shipToAddress.locationCode} for Customer: {shipToAddress.customerNo}, Address: {shipToAddress.code}")
                End If
            End If

            If tc.OpenRecordByTransportCompanyCode(shipToAddress.shippingAgentCode).Result = MethodResultStatus.Success Then
                ea.TransportCompanyId = tc.ID
            Else
                ' Same rule as for facilities: -1 when no match, and a message only when a
                ' shipping agent code was given.
                ea.TransportCompanyId = -1
                If _baseImport IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(shipToAddress.shippingAgentCode) Then
                    _baseImport.ShowError($"Unable to find Transport Company: {shipToAddress.shippingAgentCode} for Customer: {shipToAddress.customerNo}, Address: {shipToAddress.code}")
                End If
            End If

            ' The record is saved even when one or both lookups failed.
            ProcessMethodResult(ea.SaveRecord)
        Next
        ' Always Success; save failures surface only through ProcessMethodResult.
        Return New MethodResult(MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Forwards without a progress value, since this class keeps none.
    ''' </summary>
    Public Sub ProcessMethodResult(methodResult As IMethodResult)
        If _baseImport IsNot Nothing Then
            _baseImport.ProcessMethodResult(methodResult)
        End If
    End Sub
End Class
Public Class BcShipToAddressResponse
    Property value As BcShipToAddressJSON()
End Class
''' <summary>
''' Only the shipping agent and location codes are used for lookups; the other fields are copied as
''' text.
''' </summary>
Public Class BcShipToAddressJSON
    Property code As String
    Property customerNo As String
    Property name As String
    Property address As String
    Property address2 As String
    Property city As String
    Property county As String
    Property postCode As String
    Property countryRegionCode As String
    Property locationCode As String
    Property shippingAgentCode As String
End Class
