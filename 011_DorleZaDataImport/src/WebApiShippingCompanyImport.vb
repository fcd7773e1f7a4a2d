Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiShippingCompanyImport
  Implements IGardeLinWebApiMasterDataImporter

  Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved(Result As IMethodResult, instanceName As String, recordCodeOrDescription As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments,
                        masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
    If masterData.ShippingCompanys Is Nothing Then Exit Sub
    Dim feed As New ShippingCompany(sysArgs, trans)

    For Each jsonObj As ShippingCompanyJson In masterData.ShippingCompanys
      If CancelImport Then
        Exit Sub
      End If

      ' Looked up by the name it is stored under, the Description (the table has no code column), so a
      ' second import finds the record the first one made.
      Dim res As IMethodResult = feed.OpenRecordByShippingCompanyName(jsonObj.Description)
      ' A failed lookup of any kind adds a new record, and two entries with the same description
      ' end up updating one record.
      If res.Result <> IMethodResult.MethodResultStatus.Successful Then feed.AddNew()

      feed.ShippingCompanyName = jsonObj.Description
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
