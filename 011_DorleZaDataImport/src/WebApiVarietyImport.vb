' Imports masterData.Varieties. Each variety is matched by code to an existing Variety or starts a
' new one, then its fields are copied and it is saved. Every save attempt raises one RecordSaved,
' and a successful save writes the ID back onto the imported variety.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports GardeLin.MasterData
Imports FPMGardeLinWebApiCommunication

Public Class WebApiVarietyImport
    Implements IGardeLinWebApiMasterDataImporter


    Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

    Public Event RecordSaved(result As IMethodResult, objectType As String, recordIdentifier As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved


    Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData


        Dim result As IMethodResult
        If masterData.Varieties Is Nothing Then
            Return
        End If

        ' One Variety object is reused for every entry and is reopened or reset by AddNew each
        ' time.
        Dim variety As New Variety(sysArgs, trans)
        For Each gardeLinVariety In masterData.Varieties
            ' Entries coded "N/A" are skipped entirely: no record, no event and no cancel check.
            If gardeLinVariety.Code <> "N/A" Then
                If CancelImport Then
                    Return
                End If

                result = variety.OpenRecordByVarietyCode(gardeLinVariety.Code)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    variety.AddNew()
                End If
                variety.VarietyCode = gardeLinVariety.Code
                variety.VarietyDescription = gardeLinVariety.Description
                variety.DeletedDate = gardeLinVariety.DeletedDate
                ' ProduceId takes the value returned by the shared helper, given the imported
                ' produce list, this variety's produce code and 0.
                variety.ProduceId = WebApiImportHelper.GetBusinessObjectId(masterData.Produces, gardeLinVariety.ProduceCode, 0)
                variety.AlratraCode = gardeLinVariety.AlratraCode
                result = variety.SaveRecord()

                RaiseEvent RecordSaved(result, variety.ClassNameAsWords, gardeLinVariety.Code)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    gardeLinVariety.Id = variety.ID
                End If
            End If
        Next gardeLinVariety
        variety = Nothing
    End Sub
End Class
