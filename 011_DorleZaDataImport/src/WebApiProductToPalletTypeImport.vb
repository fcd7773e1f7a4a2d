Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiProductToPalletTypeImport
  Implements IGardeLinWebApiMasterDataImporter

  Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved(Result As IMethodResult, instanceName As String, recordCodeOrDescription As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments,
                        masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
    If masterData.ProductToPalletTypes Is Nothing Then Exit Sub
    Dim feed As New ProductToPalletType(sysArgs, trans)

    For Each jsonObj As ProductToPalletTypeJson In masterData.ProductToPalletTypes
      If CancelImport Then
        Exit Sub
      End If

      Dim res As IMethodResult
      ' The checks below treat any ID not above zero, including the -1 passed here, as not found.
      Dim productId As Integer = WebApiImportHelper.GetBusinessObjectId(masterData.Products, jsonObj.ProductCode, -1)
      Dim palletTypeId As Integer = WebApiImportHelper.GetBusinessObjectId(masterData.PalletTypes, jsonObj.PalletTypeCode, -1)
      ' Product is checked first, so an entry missing both reports only the product.
      If productId <= 0 Then
        res =
          New MethodResult(IMethodResult.MethodResultStatus.Failed,
                           $"Error creating product to pallet type, could not find product record {jsonObj.ProductCode}")
        RaiseEvent RecordSaved(res, feed.ClassNameAsWords, jsonObj.Code)
        Continue For
      End If
      If palletTypeId <= 0 Then
        res =
          New MethodResult(IMethodResult.MethodResultStatus.Failed,
                           $"Error creating product to pallet type, could not find pallet type record {jsonObj.PalletTypeCode}")
        RaiseEvent RecordSaved(res, feed.ClassNameAsWords, jsonObj.Code)
        Continue For
      End If

      ' The entry's own code plays no part in finding the record; the product and pallet type ID
      ' pair is the key, and the code is only reported in the event.
      Dim filter As ProductToPalletType.FilterArguments = New ProductToPalletType.FilterArguments
      filter.ProductId("=") = productId
      filter.PalletTypeId("=") = palletTypeId
      res = feed.OpenRecordWithProperties(filter, {"ConcurTimeStamp"})
      If res.Result <> IMethodResult.MethodResultStatus.Successful Then feed.AddNew()

      feed.ProductId = productId
      feed.PalletTypeId = palletTypeId
      feed.DeletedDate = jsonObj.DeletedDate
      feed.UnitsPerPallet = jsonObj.UnitsPerPallet
      feed.GrossWeight = jsonObj.GrossWeight
      feed.PalletSpace = jsonObj.PalletSpaces

      res = feed.SaveRecord()
      RaiseEvent RecordSaved(res, feed.ClassNameAsWords, jsonObj.Code)

      If (res.Result = IMethodResult.MethodResultStatus.Successful) Then
        jsonObj.Id = feed.ID
      End If
    Next
    feed = Nothing
  End Sub

End Class
