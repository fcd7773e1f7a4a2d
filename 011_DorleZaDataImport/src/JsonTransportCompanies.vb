' Fetches shipping agents from a Business Central web API and creates or updates local transport
' company records from them. GetTransportCompanies downloads and deserialises the list, and
' CreateAndUpdateTransportCompanies then opens each record by code or adds it, sets its
' description and saves it. Progress and save results go to an optional BCImport.
Imports System.Net.Http
Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects

Public Class BCTransportCompany
    Private client As New HttpClient
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _BaseURL As String
    Private _Token As String
    Private _CompanyName As String
    Private _BaseImport As BCImport
    Private _Progress As Double = 0
    
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal token As String, ByVal baseUrl As String, ByVal companyName As String, Optional importBase As BCImport = Nothing)
        _sysArgs = sysArgs
        _BaseURL = baseUrl
        _Token = token
        _CompanyName = companyName
        _BaseImport = importBase
    End Sub

    Public Function GetTransportCompanies() As IEnumerable(Of BcTransportCompanyJSON)


        ' Disposing and recreating the client means the Authorization header is added once per
        ' request.
        If client IsNot Nothing Then client.Dispose()
        client = New HttpClient()
        Dim url = _BaseURL & String.Format("companies(name ='{0}')/shippingAgents", _CompanyName)
        client.DefaultRequestHeaders.Add("Authorization",
                                         String.Format("Bearer {0}", _Token))

        Dim response As HttpResponseMessage = client.GetAsync(url).Result 'makes sure we finished this before moving on. 
        If Not response.IsSuccessStatusCode Then
            Throw New Exception("Transport Company import error: " & WebApiCommunicationHelper.GetResponseErrorMessage(response))
        End If
        Dim objTransportCompany As BcTransportCompanyResponse = JsonSerialisationHelper.GetJsonObject(Of BcTransportCompanyResponse)(response)
        Dim theTransportCompanys = objTransportCompany.value

        Return theTransportCompanys


    End Function


    ''' <summary>
    ''' Records are matched only by code; a blank name falls back to the code for the description.
    ''' </summary>
    Public Function CreateAndUpdateTransportCompanies(paymentTerms As IEnumerable(Of BcTransportCompanyJSON)) As Torvovia.Interfaces.IMethodResult
        Dim paymentTerm As New TransportCompany(_sysArgs)
        Dim i As Int32 = 0
        For Each bcPaymentTerm In paymentTerms
            i = i + 1
            ' The fraction is kept in a field before the record work, e.g. the 3rd of 4 gives
            ' 0.75, reported as 75.
            _Progress = i / paymentTerms.Count()

            With bcPaymentTerm
           'see if we can find the transportCompany.

            If paymentTerm.OpenRecordByTransportCompanyCode(.code).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                paymentTerm.AddNew()
                paymentTerm.TransportCompanyCode = .code

            End If
            If String.IsNullOrWhiteSpace(.name) Then paymentTerm.TransportCompanyDescription = .code Else paymentTerm.TransportCompanyDescription = .name
            ' Save results are forwarded, not checked, so the loop continues past a failed save
            ' and still returns Success.
            ProcessMethodResult(paymentTerm.SaveRecord())
            End With


            UpdateProgressBar(_Progress)

        Next
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function

    Public Sub ProcessMethodResult(ByVal methodResult As Torvovia.Interfaces.IMethodResult)
        If _BaseImport IsNot Nothing Then
            _BaseImport.ProcessMethodResult(methodResult, 0D)
        End If
    End Sub

    ''' <summary>
    ''' Passes an optional message alongside the percentage; callers here pass none.
    ''' </summary>
    Private Sub UpdateProgressBar(progress As Double, Optional ByVal errMsg As String = "")
        If _BaseImport IsNot Nothing Then
            _BaseImport.UpdateProgress(progress * 100, errMsg)
        End If
    End Sub
End Class

''' <summary>
''' Deserialisation target whose value property holds the shipping agent array.
''' </summary>
Public Class BcTransportCompanyResponse
    Public Property value() As BcTransportCompanyJSON()
End Class
''' <summary>
''' Only code and name are read from each shipping agent.
''' </summary>
Public Class BcTransportCompanyJSON
    Property code As String
    Property name As String
End Class
