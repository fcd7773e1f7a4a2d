' Imports customers from a remote web API into local customer, entity and credit-limit records.
' GetCustomers fetches and deserialises the customer list with a bearer token, and
' CreateAndUpdateCustomers then walks that list. For each record it picks a data mapping by
' posting group, builds or updates the bill-to entity, saves the customer, and adds ship-to
' addresses, an optional credit limit and ledger entries. Progress and messages go to the optional
' BCImport through the shared _progress fraction, which the loop updates before any other method
' reports.
Imports System.Net.Http
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects

Public Class BCCustomer

    ''' <summary>
    ''' Replaced on every GetCustomers call, so the Authorization header added there is never
    ''' doubled on one instance.
    ''' </summary>
    Private client As New HttpClient
    Private _sysArgs As ISystemArguments
    Private _baseURL As String
    Private _token As String
    Private _companyName As String
    Private _baseImport As BCImport
    ''' <summary>
    ''' Fraction from 0 to 1 of records processed, set by CreateAndUpdateCustomers and multiplied by
    ''' 100 when reported; record 3 of 12 gives 0.25, reported as 25.
    ''' </summary>
    Private _progress As Double = 0
    Private _enableCreditLimits As Boolean
    ''' <summary>
    ''' Read as the credit-limit warning percentage; a zero value is replaced by 100 in
    ''' CreateOrUpdateCreditLimit.
    ''' </summary>
    Private _creditLimitThreshHold As String
    Private _defaultCurrencyId As Integer

    ''' <summary>
    ''' Registry settings are read once here, so changes made later in the run are not seen by this
    ''' instance.
    ''' </summary>
    Sub New(sysArgs As ISystemArguments, token As String, baseUrl As String, companyName As String, Optional ByVal importBase As BCImport = Nothing)

        _sysArgs = sysArgs
        _baseURL = baseUrl
        _token = token
        _companyName = companyName
        _baseImport = importBase
        With Registry.AppReg(sysArgs)
            _enableCreditLimits = .EnableCreditLimitsOnCustomer
            _creditLimitThreshHold = .DefaultCreditLimitThreshold
            _defaultCurrencyId = .DefaultCurrencyId
        End With
    End Sub

    ''' <summary>
    ''' Forwards a child result with progress as a percentage; when no import base was given, the
    ''' result is dropped.
    ''' </summary>
    Public Sub ProcessMethodResult(ByVal methodResult As IMethodResult)
        If _baseImport IsNot Nothing Then
            _baseImport.ProcessMethodResult(methodResult, New Decimal(_progress * 100))
        End If
    End Sub

    Private Sub UpdateProgressBar(ByVal progress As Double, Optional ByVal errMsg As String = "")
        _baseImport.UpdateProgress(progress * 100, errMsg)
    End Sub

    Public Sub ShowError(ByVal errMsg As String)
        UpdateProgressBar(_progress, errMsg)
    End Sub

    ''' <summary>
    ''' Blocks on the HTTP call through .Result and throws on any non-success status, so callers get
    ''' either the full array or an exception.
    ''' </summary>
    Public Function GetCustomers() As IEnumerable(Of BcCustomerJson)


        If client IsNot Nothing Then client.Dispose()
        client = New HttpClient

        ' The path is appended straight onto the base URL, so the base URL must already end with
        ' its separator; the company name sits inside quotes as a key.
        Dim url As String = _baseURL & $"companies(name ='{_companyName}')/customers"
        client.DefaultRequestHeaders.Add("Authorization", $"Bearer {_token}")
        Dim response As HttpResponseMessage = client.GetAsync(url).Result
        If Not response.IsSuccessStatusCode Then
            Throw New Exception("Customer import error: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
        End If

        Dim customers = JsonSerialisationHelper.GetJsonObject(Of BcCustomerResponse)(response).value

        Return customers

    End Function

    ''' <summary>
    ''' Only mappings of the Customer record type that are in effect at the current time are
    ''' returned.
    ''' </summary>
    Public Function GetCustomerDataMaps() As List(Of DataMapping)
        Return New DataMapping(_sysArgs).ListAsDataMappingsByDataMappingRecordTypeId(DataMappingRecordType.DataMappingRecordTypeIndex.Customer, Date.Now)
    End Function

    ''' <summary>
    ''' Records without a matching mapping, or with an unresolved bill-to, are reported and skipped,
    ''' and the loop goes on. Only a failed ledger-entry import stops the loop and returns that
    ''' result.
    ''' </summary>
    Public Function CreateAndUpdateCustomers(customers As IEnumerable(Of BcCustomerJson)) As IMethodResult

        Dim customerDataMappings = GetCustomerDataMaps()
        Dim dm_customer As DataMapping

        Dim shipToCreator As BCShipToAddress = Nothing
        Dim shipToAddresses As BcShipToAddressJSON() = Nothing
        Dim recNo As Integer = 0


        For Each ph In customers

            recNo = recNo + 1
            ' customers.Count is evaluated for each record, so the list is enumerated again on
            ' every pass.
            _progress = recNo / customers.Count

            ' A record whose posting group has no mapping is skipped with no error message, and
            ' only progress advances.
            If Not customerDataMappings.Any(Function(x) x.PostingGroup = ph.customerPostingGroup) Then
                UpdateProgressBar(_progress)
                Continue For
            Else
                dm_customer = customerDataMappings.Where(Function(x) x.PostingGroup = ph.customerPostingGroup).First
            End If


            Dim customer As New Customer(_sysArgs)
            Dim entity As New Entity(_sysArgs)

            ' By default the customer is its own bill-to, using its own mapping.
            Dim billToCust As BcCustomerJson = Nothing
            Dim dm_billToCust As DataMapping = Nothing
            billToCust = ph
            dm_billToCust = dm_customer
            Dim entityFound As Boolean = False

            ''Create Bill to Entity if needed
            If Not String.IsNullOrEmpty(ph.billToCustomerNo) Then
                ' The bill-to is first searched for in the same batch. When it is absent, an
                ' existing entity with the code cut to 20 characters is used instead, and failing
                ' that the customer is skipped.
                billToCust = customers.Where(Function(x) x.no = ph.billToCustomerNo).FirstOrDefault
                If billToCust Is Nothing Then
                    Dim ent As New Entity(_sysArgs)
                    If ent.OpenRecordByEntityCode(ph.billToCustomerNo.Substring(0, Math.Min(20, ph.billToCustomerNo.Length))).Result = IMethodResult.MethodResultStatus.Success Then
                        entity = ent
                        entityFound = True
                    Else
                        Dim errMsg = $"Error Importing Entity: {ph.billToCustomerNo} for Customer: {ph.no}. No Customer Data Mapping with Posting Group: {billToCust?.customerPostingGroup} Found."
                        UpdateProgressBar(_progress, errMsg)
                        Continue For
                    End If
                End If
                ' A bill-to found in the batch needs its own posting-group mapping, because that
                ' mapping's entity type is applied to the shared entity.
                If Not entityFound AndAlso Not customerDataMappings.Any(Function(x) x.PostingGroup = billToCust.customerPostingGroup) Then
                    Dim errMsg = $"Error Importing Entity: {ph.billToCustomerNo} for Customer: {ph.no}. No Customer Data Mapping with Posting Group: {billToCust.customerPostingGroup} Found."
                    UpdateProgressBar(_progress, errMsg)
                    Continue For
                End If
                If Not entityFound Then
                    dm_billToCust = customerDataMappings.Where(Function(x) x.PostingGroup = billToCust.customerPostingGroup).FirstOrDefault
                End If
            End If

            ' The entity is always built from the bill-to record's data, so all customers sharing
            ' a bill-to number point at one entity.
            If Not entityFound Then
                entity = CreateOrUpdateEntity(billToCust, dm_billToCust)
            End If

            Dim res As IMethodResult

            '' If this is a Bill To address and there are Ship to address we do not import this separate as a customer, 
            If String.IsNullOrEmpty(ph.billToCustomerNo) AndAlso customers.Count(Function(x) x.billToCustomerNo = ph.no) > 0 Then
                UpdateProgressBar(_progress)
                Continue For
            Else

                ''Currently we work through, Entity, Ship Entity Address, Then Customer, Then Ste Location, Then Ship {To Address Code. We should need to have a Ship Bill To
                If shipToCreator Is Nothing OrElse shipToAddresses Is Nothing Then
                    shipToCreator = New BCShipToAddress(_sysArgs, _token, _baseURL, _companyName, Me)
                    shipToAddresses = shipToCreator.GetShipToAddresses
                End If

                ' Codes are cut to 20 characters, so a 25-character number keeps its first 20, and
                ' two numbers sharing those 20 update the same customer.
                Dim customerCode As String = ph.no.Substring(0, Math.Min(20, ph.no.Length))
                Dim resultV As IMethodResult = customer.OpenRecordByCustomerCode(customerCode)
                If resultV.Result <> IMethodResult.MethodResultStatus.Success Then
                    customer.AddNew()
                End If

                customer.CustomerCode = customerCode
                customer.CustomerDescription = ph.name
                customer.Email = ph.email
                customer.PhoneNumber = ph.phoneNo
                customer.EntityId = entity.ID
                ' Payment terms and price group come back as -1 when the code is blank or not
                ' found.
                customer.PaymentTermsId = GetPaymentTermsId(ph)
                customer.CustomerGroupId = GetPriceGroupId(ph)
                ' Only the value "All" blocks the customer; every other value leaves it unblocked.
                customer.Blocked = (ph.blocked = "All")


                ProcessMethodResult(customer.SaveRecord())

                ProcessMethodResult(shipToCreator.CreateAndUpdateShipToAddresses(shipToAddresses, customer, dm_customer))

                ' The credit limit is written only when enabled in the registry and positive,
                ' always with a current balance of 0.
                If _enableCreditLimits AndAlso ph.creditLimitLCY > 0 Then
                    ProcessMethodResult(CreateOrUpdateCreditLimit(customer, ph.creditLimitLCY, 0))
                End If

                Dim btCustLedge As New BCCustLedgerEntries(_sysArgs, _token, _baseURL, _companyName, _baseImport)
                ' Ledger entries are requested by the full customer number, not the 20-character
                ' code.
                Dim customerLEs = btCustLedge.GetCustLedgerEntriesByCustomer(ph.no)

                res = btCustLedge.CreateAndUpdateCustLedgerEntries(customerLEs)

                If res.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return res
                Else
                    UpdateProgressBar(_progress)
                End If

            End If

        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Returns -1 when the price group is blank or not found; the not-found case also reports a
    ''' message.
    ''' </summary>
    Private Function GetPriceGroupId(cust As BcCustomerJson) As Integer
        Dim cg = New CustomerGroup(_sysArgs)
        Dim cgId As Integer = -1
        With cust
            If Not String.IsNullOrWhiteSpace(.customerPriceGroup) Then
                If cg.OpenRecordByCustomerGroupCode(.customerPriceGroup).Result = IMethodResult.MethodResultStatus.Success Then
                    cgId = cg.ID
                Else
                    UpdateProgressBar(_progress, $"Unable to find Customer Group: {.customerPriceGroup} for customer: {.no}")
                End If
            End If
        End With

        Return cgId

    End Function

    ''' <summary>
    ''' One credit limit per customer and default currency. An existing row matching both is
    ''' updated, or a new one is added.
    ''' </summary>
    Private Function CreateOrUpdateCreditLimit(custObj As Customer, creditLimitLCY As Integer, balance As Decimal) As IMethodResult
        Dim cl = New CreditLimit(_sysArgs)
        With cl
            Dim filter As New CreditLimit.FilterArguments
            filter.CustomerId("=") = custObj.ID
            filter.CurrencyId("=") = _defaultCurrencyId
            Dim result As IMethodResult = .OpenRecordByFilterArguments(filter)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                cl.AddNew()
            End If

            cl.CurrencyId = _defaultCurrencyId
            cl.CustomerId = custObj.ID
            cl.CreditLimitAmount = creditLimitLCY
            cl.CurrentCreditAmount = balance
            ' A threshold of 0 becomes 100 percent; any other value is converted to a decimal.
            cl.WarningLevelPercentage = If(_creditLimitThreshHold = 0, 100, CDec(_creditLimitThreshHold))
            ' The validity window runs 50 years either side of now, so the limit applies for the
            ' whole import.
            cl.FromDate = Date.Now.AddYears(-50)
            cl.ToDate = Date.Now.AddYears(50)

        End With

        Return cl.SaveRecord
    End Function

    ''' <summary>
    ''' Same pattern as GetPriceGroupId: -1 when the code is blank or not found.
    ''' </summary>
    Private Function GetPaymentTermsId(cust As BcCustomerJson) As Integer
        Dim cg = New PaymentTerms(_sysArgs)
        Dim cgId As Integer = -1
        With cust
            If Not String.IsNullOrWhiteSpace(.paymentTermsCode) Then
                If cg.OpenRecordByPaymentTermsCode(.paymentTermsCode).Result = IMethodResult.MethodResultStatus.Success Then
                    cgId = cg.ID
                Else
                    UpdateProgressBar(_progress, $"Unable to find Payment Terms: {.paymentTermsCode} for customer: {.no}")
                End If
            End If
        End With

        Return cgId
    End Function

    ''' <summary>
    ''' The entity is saved before the address and phone rows so that entity.ID is set for them.
    ''' Existing rows are matched first, so a rerun updates them instead of duplicating.
    ''' </summary>
    Private Function CreateOrUpdateEntity(custJson As BcCustomerJson, map As DataMapping) As Entity
        Dim entity As New Entity(_sysArgs)
        Dim entityAddress = New EntityAddress(_sysArgs)
        Dim entityComm = New EntityCommunication(_sysArgs)
        With custJson
            Dim entityCode As String = .no.Substring(0, Math.Min(20, .no.Length))
            ' The entity is looked up by the number cut to 20 characters; the code is set only on
            ' a new record.
            If entity.OpenRecordByEntityCode(entityCode).Result <> IMethodResult.MethodResultStatus.Success Then
                entity.AddNew()
                entity.EntityCode = entityCode
            End If

            entity.EntityName = .name
            entity.Email = .email
            entity.EntityTypeId = map.EntityTypeId

            ProcessMethodResult(entity.SaveRecord())

            ' An existing invoice address is matched by the full customer number held in
            ' ExternalCode.
            Dim addresses = entity.EntityAddresss.Where(Function(x) x.ExternalCode = .no AndAlso x.IsInvoiceAddress)
            If addresses.Count = 0 Then
                entityAddress.AddNew()
                entityAddress.EntityId = entity.ID
            Else
                entityAddress = addresses.First
            End If

            entityAddress.CareOf = .name
            entityAddress.ExternalCode = .no
            entityAddress.EntityAddressTypeId = map.InvoiceAddressTypeId 'Until we get deliery bill to from BC
            entityAddress.IsInvoiceAddress = True
            entityAddress.StreetNumber = .address
            entityAddress.StreetRoad = .address2
            entityAddress.CityTown = .city
            entityAddress.Country = .county
            entityAddress.PostalCode = .postCode
            entityAddress.Region = .countryRegionCode

            ProcessMethodResult(entityAddress.SaveRecord())

            ' A phone row is added only when one with the same number does not already exist; a
            ' blank number adds none.
            If Not String.IsNullOrWhiteSpace(.phoneNo) AndAlso
                        entity.EntityCommunications.Where(Function(x) x.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone AndAlso x.Detail = .phoneNo).Count = 0 Then
                entityComm.AddNew()
                entityComm.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone
                entityComm.EntityId = entity.ID
                entityComm.Detail = .phoneNo

                ProcessMethodResult(entityComm.SaveRecord())
            End If
        End With

        Return entity
    End Function

End Class

''' <summary>
''' Matches the response body, whose records arrive in an array named value.
''' </summary>
Public Class BcCustomerResponse
    Public Property value As BcCustomerJson()
End Class

''' <summary>
''' Property names match the JSON keys as received, so renaming one stops that field from
''' deserialising.
''' </summary>
Public Class BcCustomerJson

    Public Property id As String
    Public Property no As String
    Public Property name As String
    Public Property name2 As String
    Public Property address As String
    Public Property address2 As String
    Public Property city As String
    Public Property county As String
    Public Property postCode As String
    Public Property countryRegionCode As String
    Public Property email As String
    Public Property phoneNo As String

    Public Property billToCustomerNo As String
    Public Property customerPostingGroup As String

    Public Property abn As String
    ''' <summary>
    ''' Held as an Integer and passed straight through as the credit-limit amount.
    ''' </summary>
    Public Property creditLimitLCY As Integer

    Public Property paymentTermsCode As String
    Public Property paymentMethodCode As String

    Public Property customerPriceGroup As String

    Public Property blocked As String

End Class
