' Upserts each pallet indicator type row of the shared master data set into the local
' PalletIndicatorType table, matching on type code and reusing one business object. CancelImport
' is checked before each row, and RecordSaved reports each save result with the table name and
' code.
Imports DorleZa.BusinessObjects

Public Class PalletIndicatorTypeImport
	Implements IGardeLinMasterDataImporter

	Public Property CancelImport As Boolean Implements IGardeLinMasterDataImporter.CancelImport

	Public Event RecordSaved(methresult As Torvovia.Interfaces.IMethodResult, tableName As String, description As String) Implements IGardeLinMasterDataImporter.RecordSaved

	Public Sub ImportData(sysArgs As Torvovia.Interfaces.ISystemArguments, dataSet As GardeLin.MasterData.MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData
		Dim meth As Torvovia.Interfaces.IMethodResult
		Dim palletIndicatorType As New PalletIndicatorType(sysArgs)
		For Each dr As GardeLin.MasterData.MasterDataSet.PalletIndicatorTypeRow In dataSet.PalletIndicatorType.Rows
			If CancelImport Then
				Exit Sub
			End If

			meth = palletIndicatorType.OpenRecordByPalletIndicatorTypeCode(dr.PalletIndicatorTypeCode)
			If meth.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
				palletIndicatorType.AddNew()
			End If

			palletIndicatorType.PalletIndicatorTypeCode = dr.PalletIndicatorTypeCode
			palletIndicatorType.PalletIndicatorTypeDescription = dr.PalletIndicatorTypeDescription
			palletIndicatorType.DeletedDate = dr.DeletedDate
			palletIndicatorType.SentFromMarketer = dr.SendToPackhouse
			meth = palletIndicatorType.SaveRecord()
			RaiseEvent RecordSaved(meth, dr.Table.TableName, dr.PalletIndicatorTypeCode)
			' After a successful save, the local record ID is written back into the data set row's
			' GardeLinId, so later readers of the same shared data set can find it. A failed save
			' leaves the column unchanged.
			If meth.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
				dr.GardeLinId = palletIndicatorType.ID
			End If
		Next
		palletIndicatorType = Nothing

	End Sub

End Class
