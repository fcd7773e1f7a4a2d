' Imports customer price groups from the web API into CustomerGroup records. GetPriceGroups sends
' an authorised GET for the company's customerPriceGroups and returns the value array, throwing on
' a non-success status. CreateAndUpdatePriceGroups then updates each group matched by code, or
' adds it, copying the description and reporting progress and save results to the BCImport.
Imports System.Net.Http
Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

Public Class BCCustomerPriceGroup
    Private client As New HttpClient
    Private _sysArgs As ISystemArguments
    Private _baseURL As String
    Private _token As String
    Private _companyName As String
    Private _baseImport As BCImport
    Private _progress As Double = 0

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
        _baseImport.UpdateProgress(progress * 100, errMsg)
    End Sub
    Public Sub ShowError(errMsg As String)
        ' Sends the message at the current loop position.
        UpdateProgressBar(_progress, errMsg)
    End Sub

    Public Function GetPriceGroups() As IEnumerable(Of BcCustomerPriceGroupJson)

        'get the price groups using the API
        If client IsNot Nothing Then
            ' Disposing and recreating the client keeps a second Authorization value from being
            ' added on a repeat call.
            client.Dispose()
        End If
        client = New HttpClient
        Dim url As String = _baseURL + $"companies(name ='{_companyName}')/customerPriceGroups"
        client.DefaultRequestHeaders.Add("Authorization", $"Bearer {_token}")

        Dim getResponse As HttpResponseMessage = client.GetAsync(url).Result
        If Not getResponse.IsSuccessStatusCode Then
            Throw New Exception("Customer Group import error: " & WebApiCommunicationHelper.GetResponseErrorMessage(getResponse))
        End If
        Return JsonSerialisationHelper.GetJsonObject(Of BcCustomerPriceGroupResponse)(getResponse).value
    End Function

    Public Function CreateAndUpdatePriceGroups(priceGroups As IEnumerable(Of BcCustomerPriceGroupJson)) As IMethodResult

        ' One CustomerGroup object serves the whole loop; each pass either loads the matching
        ' record into it or resets it with AddNew.
        Dim grp As New CustomerGroup(_sysArgs)
        Dim i As Integer = 0
        For Each custGroup As BcCustomerPriceGroupJson In priceGroups
            i += 1
            ' For example, the 2nd of 8 groups gives progress 0.25, sent as 25.
            _progress = i / priceGroups.Count()

            With custGroup
                ' When the lookup fails a new record is started and given the code; an existing
                ' record keeps its code and only has its description overwritten.
                If grp.OpenRecordByCustomerGroupCode(.code).Result <> MethodResultStatus.Success Then
                    grp.AddNew()
                    grp.CustomerGroupCode = .code
                End If
                grp.CustomerGroupDescription = .description
                ' The save result is reported, and the loop continues even if the save failed.
                ProcessMethodResult(grp.SaveRecord)
            End With
            UpdateProgressBar(_progress, "")
        Next
        ' Always Success; individual save failures are only reported through ProcessMethodResult.
        Return New MethodResult(MethodResultStatus.Success)
    End Function


End Class

Public Class BcCustomerPriceGroupResponse
    Property value As BcCustomerPriceGroupJson()
End Class

''' <summary>
''' Of these fields, only code and description are written to the CustomerGroup.
''' </summary>
Public Class BcCustomerPriceGroupJson
    Property systemId As String
    Property code As String
    Property allowInvoiceDisc As Boolean
    Property description As String
    Property priceIncludesVAT As Boolean
    Property priceCalculationMethod As String
End Class
