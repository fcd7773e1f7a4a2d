' Imports each site row of the shared master data set as a local facility backed by an entity
' record and its delivery addresses. For each site the entity is saved first and then its
' addresses. The facility is saved with the entity's ID only if both succeed; otherwise the
' failure goes out through RecordSaved and the facility stays unsaved. The business objects,
' registry defaults and data set are kept in fields so the private helpers can reuse them for
' every row.
Imports DorleZa.BusinessObjects

Public Class SiteImport
	Implements IGardeLinMasterDataImporter

	''' <summary>
	''' These fields are set at the start of each ImportData call and shared by CreateEntity and
	''' CreateEntityAddresses for every row.
	''' </summary>
	Private _entity As Entity
	Private _entityAddress As EntityAddress
	Private _addressTypeId As Integer
	Private _entityTypeId As Integer

	Private _dataSet As GardeLin.MasterData.MasterDataSet

	Public Sub ImportData(sysArgs As Torvovia.Interfaces.ISystemArguments, dataSet As GardeLin.MasterData.MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData

		_entity = New Entity(sysArgs)
		_entityAddress = New EntityAddress(sysArgs)
		_addressTypeId = Registry.AppReg(sysArgs).DefaultDespatchAddressType
		_entityTypeId = Registry.AppReg(sysArgs).DefaultGardeLinEntityTypeId
		_dataSet = dataSet
		Dim meth As Torvovia.Interfaces.IMethodResult
		Dim facility As New Facility(sysArgs)
		For Each dr As GardeLin.MasterData.MasterDataSet.SiteRow In dataSet.Site.Rows
			If dr.SiteCode <> "N/A" Then
				If CancelImport Then
					Exit Sub
				End If
				meth = facility.OpenRecordByFacilityCode(dr.SiteCode)
				If meth.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
					facility.AddNew()
					' A new facility gets -1 in these id fields; an existing one keeps its stored
					' values.
					facility.CustomerGroupId = -1
					facility.PackerId = -1
					facility.FacilityTypeId = -1
					facility.GraderId = -1

				End If

				' facility.EntityId is passed ByRef, so Visual Basic copies the value back into
				' the property after the call. It changes only when the entity save succeeds.
				meth = CreateEntity(dr, facility.EntityId)
				' If the entity or any of its addresses failed, the facility is not saved and the
				' failure result is reported instead.
				If meth.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
					RaiseEvent RecordSaved(meth, dr.Table.TableName, dr.SiteCode)
				Else

					facility.FacilityCode = dr.SiteCode
					facility.FacilityDescription = dr.SiteDescription

					facility.DeletedDate = dr.DeletedDate
					meth = facility.SaveRecord()
					RaiseEvent RecordSaved(meth, dr.Table.TableName, dr.SiteCode)
					'Addresses are all handled with the entity
				End If
			End If
		Next

		facility = Nothing

	End Sub

	Public Event RecordSaved(methresult As Torvovia.Interfaces.IMethodResult, tableName As String, description As String) Implements IGardeLinMasterDataImporter.RecordSaved

	Public Property CancelImport As Boolean Implements IGardeLinMasterDataImporter.CancelImport

	''' <summary>
	''' This method assumes that the ID columns on the entity row has already been given a value
	''' </summary>
	''' <param name="row"></param>
	''' <returns></returns>
	Private Function CreateEntity(ByVal row As GardeLin.MasterData.MasterDataSet.SiteRow, ByRef refEntityId As Integer) As Torvovia.Interfaces.IMethodResult
		Dim meth As Torvovia.Interfaces.IMethodResult
		With _entity
			If _entity.OpenRecordByEntityCode(row.SiteCode).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
				_entity.AddNew()
			End If

			_entity.EntityCode = row.SiteCode
			_entity.EntityName = row.SiteDescription
			_entity.Email = row.Email
			_entity.EntityTypeId = _entityTypeId
			_entity.DeletedDate = row.DeletedDate
			meth = _entity.SaveRecord()
			If meth.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
				meth.ErrorMessage = String.Format("Error saving entity record for Facility '{0}': {1}", row.SiteCode, meth.ErrorMessage)
			Else
				refEntityId = _entity.ID

				' Delivery addresses are picked from the SiteDeliveryAddress table by matching
				' SiteCode. Their result replaces the entity save result, so an address failure
				' fails the whole site even though the entity is already saved.
				Dim entityAddressRows = _dataSet.SiteDeliveryAddress.Where(Function(dr) dr("SiteCode") = row.SiteCode)
				meth = CreateEntityAddresses(entityAddressRows, refEntityId)
			End If
		End With
		Return meth
	End Function

	Private Function CreateEntityAddresses(ByVal rows As IEnumerable(Of GardeLin.MasterData.MasterDataSet.SiteDeliveryAddressRow), ByVal entityId As Integer) As Torvovia.Interfaces.IMethodResult

		' This starts as Successful so that a site with no delivery addresses returns success.
		Dim meth As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

		Try
			For Each row In rows
				With _entityAddress
					' Addresses are matched by GardeLinCode alone. An existing address is
					' moved to this entity by the EntityId assignment below.
					If _entityAddress.OpenRecordByGardeLinCode(row.SiteDeliveryAddressCode).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
						_entityAddress.AddNew()
						' The default address type is set only on new addresses; existing ones
						' keep theirs.
						_entityAddress.EntityAddressTypeId = _addressTypeId
					End If
					_entityAddress.EntityId = entityId
					_entityAddress.GardeLinCode = row.SiteDeliveryAddressCode
					_entityAddress.GardeLinAddress = row.DeliveryAddress
					_entityAddress.DeletedDate = row.DeletedDate
					meth = _entityAddress.SaveRecord()
					If meth.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
						' Throwing stops at the first failed address. Addresses saved before it
						' stay saved, and the catch turns the message into a Failed result.
						Throw New Exception(String.Format("Error saving entity address record for Facility '{0}': {1}", row.SiteCode, meth.ErrorMessage))
					End If
				End With
			Next
		Catch ex As Exception
			meth = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, ex.Message)
		End Try
		Return meth

	End Function


End Class
