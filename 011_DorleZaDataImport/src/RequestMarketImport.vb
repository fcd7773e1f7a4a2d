' Upserts each imported market row by market code, reusing one Market record bound to the caller's
' transaction. It stops early if CancelImport is set, and it returns the collected save errors
' under a success status.
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces

Public Class RequestMarketImport
  Implements IDataImport

  Public Property CancelImport As Boolean Implements IDataImport.CancelImport

  Public Function ProcessImport(sysargs As Torvovia.Interfaces.ISystemArguments, dataSource As DispatchRequestDataSet, facility As Facility, dbtrans As System.Data.Common.DbTransaction) As Torvovia.Interfaces.IMethodResult Implements IDataImport.ProcessImport
    Dim result As Torvovia.Core.MethodResult

    If dataSource.Market.Rows.Count = 0 Then
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
    End If

    Dim error_list As New List(Of String)
    Dim marketRecord As New Market(sysargs, dbtrans)
    For Each masterMarket As DispatchRequestDataSet.MarketRow In dataSource.Market.Rows
      If Me.CancelImport Then Exit For

      result = marketRecord.OpenRecordByMarketCode(masterMarket.MarketCode)
      ' A failed lookup starts a new record, so the same code path both updates existing markets
      ' and creates missing ones.
      If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then marketRecord.AddNew()
      marketRecord.MarketCode = masterMarket.MarketCode
      marketRecord.MarketDescription = masterMarket.MarketDescription
      marketRecord.DeletedDate = masterMarket.DeletedDate

      result = marketRecord.SaveRecord
      ' A failed save only adds a message, and later rows are still processed.
      If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then error_list.Add(String.Format("Error saving Market record '{0}': {1}", masterMarket.MarketCode, result.ErrorMessage))
    Next

    'We've finished with the imported records so now release the refences.
    marketRecord = Nothing

    If error_list.Count > 0 Then
      ' SuccessMsg passes the errors back without marking the import as failed.
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.SuccessMsg, String.Join(vbNewLine, error_list))
    Else
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
    End If
  End Function
End Class
