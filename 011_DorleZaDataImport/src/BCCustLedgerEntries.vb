' Reads customer ledger entries from the web API and copies each entry's balance onto a matching
' credit limit record. Both Get functions build a fresh HttpClient with a bearer token, send a GET
' for the company's custledgerentries endpoint, either in full or filtered to one customer, and
' return the deserialised value array; a non-success status throws.
' CreateAndUpdateCustLedgerEntries then takes those entries, finds the customer and a
' default-currency credit limit whose date range covers the posting date, and saves the balance
' there. Progress and save results are passed as percentages to an optional BCImport.
Imports System.Net.Http
Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

Public Class BCCustLedgerEntries
    ''' <summary>
    ''' Replaced on every Get call, after the previous instance is disposed, so each request starts
    ''' with an empty header set instead of adding a second Authorization value to a reused client.
    ''' </summary>
    Private client As New HttpClient
    Private _sysArgs As ISystemArguments
    Private _baseURL As String
    Private _token As String
    Private _companyName As String
    Private _baseImport As BCImport
    ''' <summary>
    ''' Fraction of entries handled so far (0 to 1). The loop sets it, and ProcessMethodResult and
    ''' ShowError reuse it so their reports carry the loop's current position.
    ''' </summary>
    Private _progress As Double = 0

    ''' <summary>
    ''' importBase may be omitted; ProcessMethodResult and UpdateProgressBar then report nothing.
    ''' </summary>
    Sub New(sysArgs As ISystemArguments, token As String, baseUrl As String, companyName As String, Optional importBase As BCImport = Nothing)
        _sysArgs = sysArgs
        _baseURL = baseUrl
        _token = token
        _companyName = companyName
        _baseImport = importBase
    End Sub
    Public Sub ProcessMethodResult(methodResult As IMethodResult)
        If _baseImport IsNot Nothing Then
            _baseImport.ProcessMethodResult(methodResult, _progress * 100)
        End If
    End Sub
    Private Sub UpdateProgressBar(progress As Double, Optional errMsg As String = "")
        ' Progress arrives as a fraction from 0 to 1 and is sent as a percentage, so 0.25 becomes
        ' 25. Without a BCImport it does nothing, as with ProcessMethodResult.
        If _baseImport IsNot Nothing Then
            _baseImport.UpdateProgress(progress * 100, errMsg)
        End If
    End Sub
    ''' <summary>
    ''' Reports the message at the last progress value the loop reached.
    ''' </summary>
    Public Sub ShowError(errMsg As String)
        _baseImport.UpdateProgress(_progress * 100, errMsg)
    End Sub
    Public Function GetCustLedgerEntries() As IEnumerable(Of BcCustLedgerEntriesJson)

        'get the custLedgerEntries using the API
        If client IsNot Nothing Then
            client.Dispose()
        End If
        client = New HttpClient
        ' The base URL is concatenated directly, so it needs its trailing separator, e.g. "…/" +
        ' "companies(name ='X')/custledgerentries".
        Dim url As String = _baseURL + $"companies(name ='{_companyName}')/custledgerentries"
        client.DefaultRequestHeaders.Add("Authorization", $"Bearer {_token}")

        ' Result blocks the calling thread until the response arrives.
        Dim getResponse As HttpResponseMessage = client.GetAsync(url).Result
        If Not getResponse.IsSuccessStatusCode Then
            Throw New Exception("Customer Ledger Entries import error: " & WebApiCommunicationHelper.GetResponseErrorMessage(getResponse))
        End If
        Return JsonSerialisationHelper.GetJsonObject(Of BcCustLedgerEntriesResponse)(getResponse).value
    End Function

    Public Function GetCustLedgerEntriesByCustomer(custNo As String) As IEnumerable(Of BcCustLedgerEntriesJson)

        'get the custLedgerEntries using the API
        If client IsNot Nothing Then
            client.Dispose()
        End If
        client = New HttpClient
        ' A Nothing number becomes an empty string, and single quotes are doubled for the OData
        ' string literal, so O'Neil is sent as 'O''Neil'.
        Dim safeCustNo As String = If(custNo, "").Replace("'", "''")
        Dim url As String = _baseURL + $"companies(name ='{_companyName}')/custledgerentries?$filter=customerNo eq '{safeCustNo}'"
        client.DefaultRequestHeaders.Add("Authorization", $"Bearer {_token}")

        Dim getResponse As HttpResponseMessage = client.GetAsync(url).Result
        If Not getResponse.IsSuccessStatusCode Then
            Throw New Exception("Customer Ledger Entries import error: " & WebApiCommunicationHelper.GetResponseErrorMessage(getResponse))
        End If
        Return JsonSerialisationHelper.GetJsonObject(Of BcCustLedgerEntriesResponse)(getResponse).value
    End Function


    Public Function CreateAndUpdateCustLedgerEntries(custLedgerEntries As IEnumerable(Of BcCustLedgerEntriesJson)) As IMethodResult
        Dim cust As New Customer(_sysArgs)

        Dim i As Integer = 0
        For Each cle As BcCustLedgerEntriesJson In custLedgerEntries
            i += 1
            ' For example, the 3rd of 12 entries gives 3 / 12 = 0.25.
            _progress = i / custLedgerEntries.Count()

            With cle
                ' The lookup uses at most the first 20 characters of the customer number: a
                ' 25-character number is matched on its first 20, and a shorter one is used whole.
                ' Math.Min stops Substring from running past the end.
                Dim findCust As Integer = cust.OpenRecordByCustomerCode(.customerNo.Substring(0, Math.Min(20, .customerNo.Length))).Result
                If findCust = MethodResultStatus.Success Then
                    'check if already exists...
                    Dim cred As New CreditLimit(_sysArgs)
                    Dim filters As New CreditLimit.FilterArguments
                    ' Together these filters select this customer's credit limit in the default
                    ' currency where FromDate <= postingDate <= ToDate.
                    filters.CurrencyId("=") = Registry.AppReg(_sysArgs).DefaultCurrencyId
                    filters.FromDate("<=") = .postingDate
                    filters.ToDate(">=") = .postingDate
                    filters.CustomerId("=") = cust.ID
                    Dim findCred As Integer = cred.OpenRecordByFilterArguments(filters).Result

                    If findCred = MethodResultStatus.Success Then
                        'found - update the balance amount
                        cred.CurrentCreditAmount = .customerBalanceLCY
                        ProcessMethodResult(cred.SaveRecord)
                    End If
                    'otherwise ignore this
                End If
            End With
            ' Progress advances after every entry, whether or not it matched.
            UpdateProgressBar(_progress, "")
        Next
        ' Always reports Success; failures of individual saves reach BCImport through
        ' ProcessMethodResult instead.
        Return New MethodResult(MethodResultStatus.Success)
    End Function

End Class

''' <summary>
''' Matches the response body, whose entries arrive in a "value" array.
''' </summary>
Public Class BcCustLedgerEntriesResponse
    Property value As BcCustLedgerEntriesJson()
End Class

Public Class BcCustLedgerEntriesJson
    'Id,customerNo,customerName,customerBalanceLCY,postingDate
    Property id As String
    Property customerNo As String
    Property customerName As String
    ''' <summary>
    ''' Kept as the string received from the JSON.
    ''' </summary>
    Property customerBalanceLCY As String
    Property postingDate As Date


End Class
