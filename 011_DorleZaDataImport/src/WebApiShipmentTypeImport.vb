Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiShipmentTypeImport
  Implements IGardeLinWebApiMasterDataImporter

  Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved(Result As IMethodResult, instanceName As String, recordCodeOrDescription As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments,
                        masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
    If masterData.ShipmentTypes Is Nothing Then Exit Sub
    Dim feed As New ShipmentType(sysArgs, trans)

    For Each jsonObj As ShipmentTypeJson In masterData.ShipmentTypes
      ' Cancelling stops before the next entry and raises no event for it; entries already handled
      ' are not revisited.
      If CancelImport Then
        Exit Sub
      End If

      Dim res As IMethodResult = feed.OpenRecordByShipmentTypeCode(jsonObj.Code)
      If res.Result <> IMethodResult.MethodResultStatus.Successful Then feed.AddNew()

      feed.ShipmentTypeCode = jsonObj.Code
      feed.ShipmentTypeDescription = jsonObj.Description
      feed.DeletedDate = jsonObj.DeletedDate

      res = feed.SaveRecord()
      RaiseEvent RecordSaved(res, feed.ClassNameAsWords, jsonObj.Code)

      If (res.Result = IMethodResult.MethodResultStatus.Successful) Then
        jsonObj.Id = feed.ID
      End If
    Next
    feed = Nothing
  End Sub

End Class
