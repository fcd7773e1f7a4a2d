' Copies each carrier row of the shared master data set into the transport company table, but only
' when the registry flag for using carriers as transport companies is set. One TransportCompany
' object is reused for every row. CancelImport is checked before each row, and RecordSaved reports
' each save result with the table name and carrier code.
Imports DorleZa.BusinessObjects
''' <summary>
''' This is used to import the Carrier master data table.
''' </summary>
Public Class CarrierImport
	Implements IGardeLinMasterDataImporter


	Private Sub ImportData(sysArgs As Torvovia.Interfaces.ISystemArguments, dataSet As GardeLin.MasterData.MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData

		If Registry.AppReg(sysArgs).UseCarrierAsTransportCompany Then

			Dim fkFields As New List(Of String)

			Dim carrier As New TransportCompany
			Dim methResult As Torvovia.Core.MethodResult

			For Each dr As GardeLin.MasterData.MasterDataSet.CarrierRow In dataSet.Carrier.Rows
				If CancelImport Then
					Exit Sub
				End If

				' A record with the same code is updated; any lookup that does not succeed adds a
				' new record instead.
				methResult = carrier.OpenRecordByTransportCompanyCode(dr.CarrierCode)
				If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
					carrier.AddNew()
				End If
				carrier.TransportCompanyCode = dr.CarrierCode
				carrier.TransportCompanyDescription = dr.CarrierDescription
				carrier.EmailAddress = dr.EmailAddress
				carrier.DeletedDate = dr.DeletedDate
				methResult = carrier.SaveRecord()
				RaiseEvent RecordSaved(methResult, dr.Table.TableName, dr.CarrierCode)
			Next

			carrier = Nothing

		End If
	End Sub

	Public Event RecordSaved(methresult As Torvovia.Interfaces.IMethodResult, tableName As String, description As String) Implements IGardeLinMasterDataImporter.RecordSaved

	Public Property CancelImport As Boolean Implements IGardeLinMasterDataImporter.CancelImport

End Class
