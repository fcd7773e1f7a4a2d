' Upserts each pallet indicator row of the shared master data set into the local PalletIndicator
' table, and RecordSaved reports each save result with the indicator code. Each row's type code is
' first turned into a type id through the PalletIndicatorType table of the same data set, so the
' result depends on what that table holds when this runs. CancelImport is checked before each row.
Imports DorleZa.BusinessObjects

Public Class PalletIndicatorImport
	Implements IGardeLinMasterDataImporter

	Public Property CancelImport As Boolean Implements IGardeLinMasterDataImporter.CancelImport

	Public Event RecordSaved(methresult As Torvovia.Interfaces.IMethodResult, tableName As String, description As String) Implements IGardeLinMasterDataImporter.RecordSaved

	Public Sub ImportData(sysArgs As Torvovia.Interfaces.ISystemArguments, dataSet As GardeLin.MasterData.MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData

		Dim meth As Torvovia.Interfaces.IMethodResult
		Dim palletIndicator As New PalletIndicator(sysArgs)


		For Each dr As GardeLin.MasterData.MasterDataSet.PalletIndicatorRow In dataSet.PalletIndicator.Rows
			If CancelImport Then
				Exit Sub
			End If

			' The id that selects the record is also stored on it below, so code and type id
			' together identify a pallet indicator.
			Dim palletIndicatorTypeId As Integer = DataImportHelper.GetForeignKeyByCode(dataSet.PalletIndicatorType, dataSet.PalletIndicatorType.PalletIndicatorTypeCodeColumn.ColumnName, dr.PalletIndicatorTypeCode, -1)
			meth = palletIndicator.OpenRecordByPalletIndicatorCodePalletIndicatorTypeId(dr.PalletIndicatorCode, palletIndicatorTypeId)
			If meth.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
				palletIndicator.AddNew()
			End If

			palletIndicator.PalletIndicatorCode = dr.PalletIndicatorCode
			palletIndicator.PalletIndicatorDescription = dr.PalletIndicatorDescription
			palletIndicator.PalletIndicatorTypeId = palletIndicatorTypeId
			palletIndicator.DeletedDate = dr.DeletedDate

			meth = palletIndicator.SaveRecord()
			RaiseEvent RecordSaved(meth, dr.Table.TableName, dr.PalletIndicatorCode)
		Next

		palletIndicator = Nothing

	End Sub

End Class
