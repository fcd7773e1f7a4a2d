Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebApiProductSizeImport
  Implements IGardeLinWebApiMasterDataImporter

  Public Property CancelImport As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved(Result As IMethodResult, instanceName As String, recordCodeOrDescription As String) Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments,
                        masterData As WebApiMasterDataManager, Optional trans As Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData
    Dim res As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Dim feed As New ProductSize(sysArgs, trans)

    For Each jsonObj As ProductSizeJson In masterData.ProductSizes
      If CancelImport Then
        Exit Sub
      End If

      Dim failedRes As IMethodResult = Nothing
      For Each produce As ProduceJson In masterData.Produces
        ' Produces whose Id is not positive are skipped, so their IDs must already have been
        ' written back; e.g. produce Ids 3, 0 and 7 give two saves, for 3 and 7.
        If produce.Id <= 0 Then Continue For
        res = feed.OpenRecordByProduceIdProductSizeCode(CInt(produce.Id), jsonObj.Code)
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then feed.AddNew()

        feed.ProductSizeCode = jsonObj.Code
        feed.DescriptionField = jsonObj.Description
        feed.DeletedDate = jsonObj.DeletedDate
        feed.ProduceId = CInt(produce.Id)

        res = feed.SaveRecord()
        If (res.Result = IMethodResult.MethodResultStatus.Successful) Then
          ' After the inner loop this holds the ID from the last successful save, for produce 7 in
          ' the example above.
          jsonObj.Id = feed.ID
        ElseIf failedRes Is Nothing Then
          failedRes = res
        End If
      Next

      ' One event per size, raised after all its produces are handled, carrying the result of the
      ' first failed save, or else of the last save.
      RaiseEvent RecordSaved(If(failedRes, res), feed.ClassNameAsWords, jsonObj.Code)
    Next
    feed = Nothing

  End Sub

End Class
