' Upserts each container type row of the shared master data set into the local ContainerType table
' through one reused business object. RecordSaved reports each save result with the row's code.
' CancelImport is checked before each imported row, so setting it stops the loop after the current
' save.
Imports DorleZa.BusinessObjects

''' <summary>
''' This is used to import the Container Type master data table.
''' </summary>
Public Class ContainerTypeImport
	Implements IGardeLinMasterDataImporter

	Public Sub ImportData(sysArgs As Torvovia.Interfaces.ISystemArguments, dataSet As GardeLin.MasterData.MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData
		Dim meth As Torvovia.Interfaces.IMethodResult
		Dim containerType As New ContainerType(sysArgs)
		For Each dr As GardeLin.MasterData.MasterDataSet.ContainerTypeRow In dataSet.ContainerType.Rows
			' Rows coded "N/A" are skipped entirely: they get no save, no event and no cancel
			' check.
			If dr.ContainerTypeCode <> "N/A" Then
				If CancelImport Then
					Exit Sub
				End If
				meth = containerType.OpenRecordByContainerTypeCode(dr.ContainerTypeCode)
				If meth.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
					containerType.AddNew()
				End If
				containerType.ContainerTypeCode = dr.ContainerTypeCode
				containerType.ContainerTypeDescription = dr.ContainerTypeDescription
				containerType.DeletedDate = dr.DeletedDate
				meth = containerType.SaveRecord()
				RaiseEvent RecordSaved(meth, dr.Table.TableName, dr.ContainerTypeCode)
			End If
		Next
		containerType = Nothing
	End Sub

	Public Event RecordSaved(methresult As Torvovia.Interfaces.IMethodResult, tableName As String, description As String) Implements IGardeLinMasterDataImporter.RecordSaved

	Public Property CancelImport As Boolean Implements IGardeLinMasterDataImporter.CancelImport

End Class
