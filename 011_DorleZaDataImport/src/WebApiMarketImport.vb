' Adds or updates markets by market code, reusing one Market object for every record. For each
' market it opens the record by code or adds a new one, copies the code, description and deleted
' date, saves, and raises RecordSaved. The new ID is written back only when the save succeeds.
Imports FPMGardeLinWebApiCommunication
Imports Torvovia.Interfaces

Public Class WebApiMarketImport
  Implements IGardeLinWebApiMasterDataImporter


  Public Property CancelImport() As Boolean Implements IGardeLinWebApiMasterDataImporter.CancelImport

  Public Event RecordSaved As IGardeLinWebApiMasterDataImporter.RecordSavedEventHandler Implements IGardeLinWebApiMasterDataImporter.RecordSaved

  Public Sub ImportData(sysArgs As ISystemArguments, masterData As WebApiMasterDataManager, Optional trans As Data.Common.DbTransaction = Nothing) Implements IGardeLinWebApiMasterDataImporter.ImportData

    If masterData.Markets IsNot Nothing Then
      Dim result As IMethodResult
      Dim market As BusinessObjects.Market

      market = New BusinessObjects.Market(sysArgs, trans)
      For Each marketJson In masterData.Markets
        ' Checked before each market, so a cancel leaves markets saved so far in place.
        If CancelImport Then Exit Sub
        result = market.OpenRecordByMarketCode(marketJson.Code)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then market.AddNew()

        market.MarketCode = marketJson.Code
        market.MarketDescription = marketJson.Description
        market.DeletedDate = marketJson.DeletedDate
        result = market.SaveRecord()
        RaiseEvent RecordSaved(result, market.ClassNameAsWords, marketJson.Code)
        If result.Result = IMethodResult.MethodResultStatus.Success Then marketJson.Id = market.ID
      Next
      market = Nothing
    End If
  End Sub
End Class
