' Imports master data from a Business Central web API into local business objects, one table at a
' time, and reports progress, errors and completion only through events. ImportMasterData walks
' TablesToImport, refreshes an OAuth client-credentials token when its expiry has passed, and
' sends each table name to a Create…FromBC method. That method builds a per-table helper from the
' current token, URL and company name, asks it for the records and hands them back to it to create
' or update. The vendor list is fetched once and shared by the supplier and packaging supplier
' imports. The Create…Data methods take lists the caller already holds and throw on failure
' instead of returning a result.
Imports System.Net.Http
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.DataImport.BusinessCentral.Json
Imports FPMGardeLinWebApiCommunication

Public Class BCImport

    Public _sysArgs As ISystemArguments
    Public BusinessCentralAPIURL As String
    Public MicrosoftUrl As String
    Public ClientId As String
    Public ClientSecret As String
    Public CompanyName As String
    Public Token As String
    ''' <summary>
    ''' Starts at construction time, so once the clock has moved past it the first check requests a
    ''' token.
    ''' </summary>
    Public TokenExpirationTime As DateTime = Now
    ''' <summary>
    ''' Read only between tables, so a table already being imported runs to its end before
    ''' cancellation takes effect.
    ''' </summary>
    Public CancelImport As Boolean = False
    Public TablesToImport As List(Of String)
    ''' <summary>
    ''' Disposed and replaced on every token request.
    ''' </summary>
    Private client As New System.Net.Http.HttpClient
    ''' <summary>
    ''' Shared by CreateSupplierDataFromBC and CreatePackagingSupplierDataFromBC. Nothing in this
    ''' class resets it, so later runs on the same instance reuse the first vendor list fetched.
    ''' </summary>
    Private _suppliers As IEnumerable(Of BusinessCentral.Json.Vendor) = Nothing


    Event MessageChanged(ByVal message As String)
    Event ProgressChanged(ByVal progress As Decimal, ByVal message As String)
    Event ImportError(ByVal errorMessage As String)
    Event ImportComplete()
    Event ImportCancelled()


    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        BusinessCentralAPIURL = Registry.AppReg(_sysArgs).BusinessCentralAPIURL
        MicrosoftUrl = Registry.AppReg(_sysArgs).MicrosoftURL
        ClientId = Registry.AppReg(_sysArgs).ClientID
        ClientSecret = Registry.AppReg(_sysArgs).ClientSQL
        CompanyName = Registry.AppReg(_sysArgs).ProductionCompanyName
    End Sub

    Public Sub ImportMasterData()
        ' TablesToImport must be assigned before this call; a Nothing list fails on the first
        ' iteration.
        For Each table In TablesToImport
            ' Cancelling raises ImportCancelled and leaves without raising ImportComplete.
            If CancelImport Then
                RaiseEvent ImportCancelled()
                Exit Sub
            End If

            ' Each table gets its own cache window, and the Finally block always commits it, even
            ' when the import throws.
            _sysArgs.ObjectEvents.CacheStart()
            UpdateProgress(0)
            Try
                ' Make sure the token is up to date
                CheckAndRefreshToken()

                ' Names are matched exactly, and a name with no case opens and commits an empty
                ' cache. The IMethodResult each method returns is discarded here, so a failure
                ' reported only in that result raises no ImportError.
                Select Case table
                    Case "Customer"
                        CreateCustomerDataFromBC()
                    Case "PaymentTerms"
                        CreatePaymentTermsDataFromBC()
                    Case "Supplier"
                        CreateSupplierDataFromBC()
                    Case "PackagingSupplier"
                        CreatePackagingSupplierDataFromBC()
                    Case "TransportCompany"
                        CreateTransportCompanyDataFromBC()
                    Case "CustomerGroup"
                        CreateCustomerGroupDataFromBC()
                End Select
            Catch ex As Exception
                RaiseEvent ImportError(ex.Message)
            Finally
                _sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End Try
        Next
        RaiseEvent ImportComplete()
    End Sub

    Public Function CreateCustomerDataFromBC() As IMethodResult
        RaiseEvent MessageChanged("Updating Customers")

        Dim bcCustomer As New BCCustomer(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        Dim customersJson = bcCustomer.GetCustomers()
        Dim result = bcCustomer.CreateAndUpdateCustomers(customersJson)
        ' On failure the result is returned without the closing "Customers Updated" message.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
        End If

        RaiseEvent MessageChanged("Customers Updated")
        Return result
    End Function
    Public Sub CreateCustomerData(customers As List(Of BcCustomerJson))
        Dim bcCustomer As New BCCustomer(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        Dim result = bcCustomer.CreateAndUpdateCustomers(customers)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(result.ErrorMessage)
        End If
    End Sub
    Public Function CreateSupplierDataFromBC() As IMethodResult
        RaiseEvent MessageChanged("Updating Suppliers")
        Dim bcSupplier As New BCSupplier(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        ' For example, with TablesToImport holding "Supplier" then "PackagingSupplier", the first
        ' import fetches the vendors and the second reuses the same list without another request.
        If _suppliers Is Nothing Then
            _suppliers = bcSupplier.GetSuppliers()
        End If
        Return bcSupplier.CreateAndUpdateSuppliers(_suppliers)
    End Function
    Public Sub CreateSupplierData(vendors As List(Of BusinessCentral.Json.Vendor))
        Dim bcSupplier As New BCSupplier(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        Dim result = bcSupplier.CreateAndUpdateSuppliers(vendors)
        ' Both updates run before either result is checked. If both fail, the supplier error is
        ' the one thrown.
        Dim packResult = bcSupplier.CreateAndUpdatePackagingSuppliers(vendors)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(result.ErrorMessage)
        ElseIf packResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(packResult.ErrorMessage)
        End If
    End Sub
    Public Function CreatePackagingSupplierDataFromBC() As IMethodResult
        RaiseEvent MessageChanged("Updating Packaging Suppliers")
        Dim bcSupplier As New BCSupplier(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        If _suppliers Is Nothing Then
            _suppliers = bcSupplier.GetSuppliers()
        End If
        Return bcSupplier.CreateAndUpdatePackagingSuppliers(_suppliers)
    End Function
    Public Function CreateCustomerGroupDataFromBC() As IMethodResult
        RaiseEvent MessageChanged("Updating Customer Groups")
        Dim bcCustomer As New BCCustomerPriceGroup(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        Dim priceGroups = bcCustomer.GetPriceGroups()
        Return bcCustomer.CreateAndUpdatePriceGroups(priceGroups)
    End Function
    Public Function CreateTransportCompanyDataFromBC() As IMethodResult
        RaiseEvent MessageChanged("Updating Transport Companies")
        Dim bcTransport As New BCTransportCompany(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        Dim transportCompanies = bcTransport.GetTransportCompanies()
        Return bcTransport.CreateAndUpdateTransportCompanies(transportCompanies)
    End Function
    Public Sub CreateTransportCompanyData(companies As List(Of BcTransportCompanyJSON))
        Dim bcTransport As New BCTransportCompany(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        Dim result = bcTransport.CreateAndUpdateTransportCompanies(companies)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(result.ErrorMessage)
        End If
    End Sub
    ''' <summary>
    ''' Throws the helper's error message when the create or update fails.
    ''' </summary>
    Public Sub CreateCustLedgerEntriesData(companies As List(Of BcCustLedgerEntriesJson))
        Dim BCCustLedgerEntries As New BCCustLedgerEntries(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        Dim result = BCCustLedgerEntries.CreateAndUpdateCustLedgerEntries(companies)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(result.ErrorMessage)
        End If
    End Sub
    Public Function CreatePaymentTermsDataFromBC() As IMethodResult
        RaiseEvent MessageChanged("Updating Payment Terms")
        Dim bcPayTerms As New BCPaymentTerms(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        Dim paymentTerms = bcPayTerms.GetPaymentTerms()
        Return bcPayTerms.CreateAndUpdatePaymentTerms(paymentTerms)
    End Function
    ''' <summary>
    ''' Refreshes the token and fetches customers but writes nothing. The result is Success whenever
    ''' no exception escapes.
    ''' </summary>
    Public Function CreateCustomerDataFromBCTest() As IMethodResult
        CheckAndRefreshToken()

        Dim bcCustomer As New BCCustomer(_sysArgs, Token, BusinessCentralAPIURL, CompanyName, Me)
        Dim customersJson = bcCustomer.GetCustomers()

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
    ''' <summary>
    ''' Only a failed result raises ProgressChanged, with its error message as the text. A
    ''' successful result does nothing.
    ''' </summary>
    Public Sub ProcessMethodResult(ByVal methodResult As IMethodResult, Optional progress As Decimal = 0)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            RaiseEvent ProgressChanged(progress, methodResult.ErrorMessage)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Widens the Double to Decimal for the ProgressChanged event. An empty message means no error.
    ''' </summary>
    Public Sub UpdateProgress(ByVal progress As Double, Optional ByVal errorMsg As String = "")
        RaiseEvent ProgressChanged(CDec(progress), errorMsg)
    End Sub
    ''' <summary>
    ''' Requests a token with the OAuth client-credentials grant, sending the client id and secret
    ''' as a form-encoded body to MicrosoftUrl.
    ''' </summary>
    Public Sub GetBearerToken()
        Dim url As String = MicrosoftUrl
        If client IsNot Nothing Then
            client.Dispose()
        End If

        client = New HttpClient

        Dim values = New Dictionary(Of String, String) From {
            {"client_id", ClientId},
            {"client_secret", ClientSecret},
            {"grant_type", "client_credentials"},
            {"scope", "https://api.businesscentral.dynamics.com/.default"}
        }
        Dim content = New FormUrlEncodedContent(values)
        ' Blocks on .Result until the token endpoint answers. A failed request propagates to the
        ' caller. A refusal keeps neither the token nor the expiry, so the next check asks again
        ' and the API call that follows reports the refusal.
        Dim httpResponse = client.PostAsync(url, content).Result
        If Not httpResponse.IsSuccessStatusCode Then Return
        Dim response = JsonSerialisationHelper.GetJsonObject(Of BCTokenResponse)(httpResponse)
        Token = response.access_token
        ' The expiry is always one hour from now, and the expires_in value in the response is not
        ' read.
        TokenExpirationTime = Now.AddHours(1)
    End Sub
    ''' <summary>
    ''' A token is replaced only after its recorded expiry has passed. For example, a token taken at
    ''' 10:00 is still used by a check at 10:59, and a check at 11:01 fetches a new one.
    ''' </summary>
    Private Sub CheckAndRefreshToken()
        If TokenExpirationTime < Now Then
            GetBearerToken()
        End If
    End Sub
End Class

''' <summary>
''' Receives the token endpoint's JSON reply, with property names matching its keys. Only
''' access_token is read by this class.
''' </summary>
Public Class BCTokenResponse
    Public Property token_type As String
    Public Property expires_in As Integer
    Public Property ext_expires_in As Integer
    Public Property access_token As String
End Class
