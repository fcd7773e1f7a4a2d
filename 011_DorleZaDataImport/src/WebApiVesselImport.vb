Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiVesselImport
  Implements IGardeLinWebApiMasterDataImporter

  Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved(Result As IMethodResult, instanceName As String, recordCodeOrDescription As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments,
                        masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
    If masterData.Vessels Is Nothing Then Exit Sub
    Dim feed As New Vessel(sysArgs, trans)

    For Each jsonObj As VesselJson In masterData.Vessels
      If CancelImport Then
        Exit Sub
      End If

      Dim res As IMethodResult = feed.OpenRecordByVesselCode(jsonObj.Code)
      If res.Result <> IMethodResult.MethodResultStatus.Successful Then feed.AddNew()

      feed.VesselCode = jsonObj.Code
      feed.VesselDescription = jsonObj.Description
      feed.DeletedDate = jsonObj.DeletedDate

      res = feed.SaveRecord()
      ' The event is raised for failed saves as well, before the ID is written back, so handlers
      ' see every entry that got this far.
      RaiseEvent RecordSaved(res, feed.ClassNameAsWords, jsonObj.Code)

      If (res.Result = IMethodResult.MethodResultStatus.Successful) Then
        jsonObj.Id = feed.ID
      End If
    Next
    feed = Nothing
  End Sub

End Class
