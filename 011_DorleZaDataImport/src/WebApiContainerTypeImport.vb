' Upserts container types from the web API master data. Each JSON entry is matched by its code to
' an existing record, or a new one is added. Its fields are then copied over and saved, and one
' RecordSaved event is raised per entry. On success the saved ID is written back into the JSON
' object, so the in-memory master data carries the database ID.
Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiContainerTypeImport
  Implements IGardeLinWebApiMasterDataImporter

  Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved(Result As IMethodResult, instanceName As String, recordCodeOrDescription As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments,
                        masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
    If masterData.ContainerTypes Is Nothing Then Exit Sub
    Dim feed As New ContainerType(sysArgs, trans)

    For Each jsonObj As ContainerTypeJson In masterData.ContainerTypes
      If CancelImport Then
        Exit Sub
      End If

      Dim res As IMethodResult = feed.OpenRecordByContainerTypeCode(jsonObj.Code)
      ' Any unsuccessful open, not only a missing code, leads to a new record.
      If res.Result <> IMethodResult.MethodResultStatus.Successful Then feed.AddNew()

      feed.ContainerTypeCode = jsonObj.Code
      feed.ContainerTypeDescription = jsonObj.Description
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
