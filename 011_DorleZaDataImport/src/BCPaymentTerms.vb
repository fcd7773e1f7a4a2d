' Imports payment terms from the web API into PaymentTerms records. GetPaymentTerms sends an
' authorised GET for the company's paymentTerms and returns the value array, throwing on a
' non-success status. CreateAndUpdatePaymentTerms updates each term matched by code, or adds it,
' setting its text, its day count and its FromEndOfMonth flag, both derived from
' dueDateCalculation by ConvertDueDateToInt.
Imports System.Net.Http
Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Newtonsoft.Json
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

Public Class BCPaymentTerms
    Private client As New HttpClient
    Private _sysArgs As ISystemArguments
    Private _baseURL As String
    Private _token As String
    Private _companyName As String
    Private _baseImport As BCImport
    Private _loadedPaymentTerms As IEnumerable(Of BcPaymentTermsJSON)
    Private _progress As Double = 0

    Sub New(sysArgs As ISystemArguments, token As String, baseUrl As String, companyName As String, Optional importBase As BCImport = Nothing)
        _sysArgs = sysArgs
        _baseURL = baseUrl
        _token = token
        _companyName = companyName
        _baseImport = importBase
    End Sub

    Public Function GetPaymentTerms() As IEnumerable(Of BcPaymentTermsJSON)
        'get the PaymentTerms using the API
        If client IsNot Nothing Then
            ' A new client per call means the Authorization header is added only once.
            client.Dispose()
        End If
        client = New HttpClient
        Dim url As String = _baseURL + $"companies(name ='{_companyName}')/paymentTerms"
        client.DefaultRequestHeaders.Add("Authorization", $"Bearer {_token}")

        Dim getResponse As HttpResponseMessage = client.GetAsync(url).Result
        If Not getResponse.IsSuccessStatusCode Then
            Throw New Exception("Payment Terms import error: " & WebApiCommunicationHelper.GetResponseErrorMessage(getResponse))
        End If
        Return JsonSerialisationHelper.GetJsonObject(Of BcPaymentTermsResponse)(getResponse).value
    End Function

    Public Function CreateAndUpdatePaymentTerms(paymentTerms As IEnumerable(Of BcPaymentTermsJSON)) As IMethodResult
        Dim payT As New PaymentTerms(_sysArgs)
        Dim i As Integer = 0

        ' Shared across the loop, but ConvertDueDateToInt resets it through ByRef on every call.
        Dim hasEOM As Boolean = False

        For Each paymentTerm As BcPaymentTermsJSON In paymentTerms
            i += 1
            _progress = i / paymentTerms.Count()

            With paymentTerm
                ' A missing code starts a new record and sets its code; an existing record keeps
                ' its code.
                If payT.OpenRecordByPaymentTermsCode(.code).Result <> MethodResultStatus.Success Then
                    payT.AddNew()
                    payT.PaymentTermsCode = .code
                End If
                payT.PaymentTermsText = .description
                ' This call must come before the FromEndOfMonth assignment, because it is what
                ' sets hasEOM for this term.
                payT.NumberOfDays = ConvertDueDateToInt(.dueDateCalculation, hasEOM)
                payT.FromEndOfMonth = hasEOM

                ProcessMethodResult(payT.SaveRecord)
            End With
            UpdateProgressBar(_progress, "")
        Next
        Return New MethodResult(MethodResultStatus.Success)
    End Function
    ''' <summary>
    ''' Splits the formula on '+': the token "CM" sets applyFlag, "nD" adds n days and "nM" adds n ×
    ''' 30 days. For example, "CM+1M+10D" returns 40 with the flag set. Other tokens such as "1W"
    ''' are ignored, an empty string returns 0, and a token ending in D or M with a non-numeric
    ''' prefix makes Integer.Parse throw.
    ''' </summary>
    Private Function ConvertDueDateToInt(dueDate As String, ByRef applyFlag As Boolean) As Integer
        'returns number of days
        Dim result As Integer = 0
        ' Cleared first so that a flag set for the previous term doesn't carry over.
        applyFlag = False
        For Each s As String In dueDate.Split("+"c)
            If s = "CM" Then
                applyFlag = True
            ElseIf s.EndsWith("D") Then
                result += Integer.Parse(s.Substring(0, s.Length - 1))
            ElseIf s.EndsWith("M") Then
                result += Integer.Parse(s.Substring(0, s.Length - 1)) * 30
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Sends the save result along with the current progress as a percentage.
    ''' </summary>
    Public Sub ProcessMethodResult(methodResult As IMethodResult)
        If _baseImport IsNot Nothing Then
            _baseImport.ProcessMethodResult(methodResult, _progress * 100)
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when no BCImport was given.
    ''' </summary>
    Private Sub UpdateProgressBar(progress As Double, Optional errMsg As String = "")
        If _baseImport IsNot Nothing Then
            _baseImport.UpdateProgress(progress * 100, errMsg)
        End If
    End Sub
End Class
Public Class BcPaymentTermsResponse
    Property value As BcPaymentTermsJSON()
End Class
''' <summary>
''' Only code, description and dueDateCalculation are used by the import.
''' </summary>
Public Class BcPaymentTermsJSON
    Property id As String
    Property code As String
    Property description As String
    Property discountDateCalculation As String
    Property dueDateCalculation As String
End Class
