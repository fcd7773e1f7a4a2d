' Loads, lists and deletes TransPack rows, and wraps those operations in shortcuts keyed on one
' column. Object lists come from a fixed-column SELECT on dbo.TransPack. Each row is turned into a
' new TransPack that shares this instance's mSysArgs and mDbTransaction, so it reads inside the
' same transaction. DataTable lists hand SQL text built here, plus a WHERE clause from
' CreateWhereFromArrayList, to base-class overloads that run the query. Data-set fetches and
' generic operations are passed to mSysArgs.DalvaVanProvider, but only for WCF service or Web API
' clients. The ByXXX helpers each set one equality condition and call one of the list forms.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Data.Common
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.Linq
Imports System.Data
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports DorleZa.Models

Partial Public Class TransPack
	Inherits Torvovia.Core.BaseBusinessClass
	Implements DorleZa.Interfaces.IBulkTransactionClass

#Region " Public Properties "

#End Region

#Region " Public Methods "


#Region " DeleteRecordsBy Methods "

	''' <summary>
	''' Starts from the filter set returned by GetDeleteFilterArguments, adds an equality condition
	''' on PickerId, and lets DeleteRecordsByFilterArguments do the deleting, broadcasting and
	''' warning handling.
	''' </summary>
	Public Function DeleteRecordsByPickerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As TransPack.FilterArguments = GetDeleteFilterArguments()
		' The "=" index picks the comparison operator, so only rows whose PickerId equals value
		' match; DeleteRecordsByOldPickerId below follows the same pattern on OldPickerId.
		filterArgs.PickerId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByOldPickerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As TransPack.FilterArguments = GetDeleteFilterArguments()
		filterArgs.OldPickerId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

#End Region

#Region " ReActivate Methods "

	Overrides Sub ReActivateRecord(value As Object)
		If ("" = "") = False Then
			' A separate TransPack is opened with the same system arguments and transaction, so
			' the record is loaded on its own without touching this object's current field values.
			Dim obj As New TransPack(mSysArgs, mDbTransaction)
			'
			'	Open the record to be re-activated
			'
			Dim result As IMethodResult
			result = obj.OpenRecord(value)
			' A failed open is turned into an ApplicationException carrying the result's message,
			' so callers of this Sub get an exception rather than an IMethodResult.
			If result.Result <> IMethodResult.MethodResultStatus.Ok Then
				Throw New ApplicationException(result.ErrorMessage)
			End If
			'
			'	Save the Original Deleted Date value
			'
			Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)
			'
			'	Re-Activate the record
			'
			obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
			' Setting DeletedDate to the empty date value and saving marks the row active again. A
			' failed save throws before any child records are reached. The kept date is one minute
			' before the old deletion time, so a deletion at 14:30 passes 14:29 to
			' ReActivateChildRecords.
			result = obj.SaveRecord()
			If result.Result <> IMethodResult.MethodResultStatus.Ok Then
				Throw New ApplicationException(result.ErrorMessage)
			End If
			'
			'	Re-Activate any child records
			'	
			ReActivateChildRecords(value, originalDeletedDate)
		End If
	End Sub
	''' <summary>
	''' Has no body in this class, so re-activating a TransPack changes no related rows here.
	''' </summary>
	Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
	End Sub

#End Region

#End Region

#Region " Public Methods to return a list as IQueryable "

	''' <summary>
	''' Passes a freshly created FilterArguments, with no condition set here, to the private
	''' overload below.
	''' </summary>
	Public Function TransPacks() As System.Linq.IQueryable(Of TransPack)
		Return TransPacks(New FilterArguments())
	End Function

	''' <summary>
	''' Runs the column list below through CreateCommand together with the filter's conditions, then
	''' builds one TransPack per returned row. The whole result is held in memory before it is
	''' returned. Any LINQ operators a caller adds to the IQueryable therefore run over that array,
	''' not as SQL.
	''' </summary>
	Private Function TransPacks(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of TransPack)
		'
		' Initially fetch the data into a temporary list of TransPack objects
		'
		Dim objList As New List(Of TransPack)
		Dim datTemp As DataTable
		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT " & _
			" TransPackID, TransHeaderID, PackID, PackNumber, PlantingID, PackrunID, PackedOnDate, BestBeforeDate, ProductID, PalletID, " & _
			"PackStatusID, PackedOrderLineID, ReTippedPackrunID, PackJobID, DespatchDate, CreatedDateTime, ConcurTimeStamp, DespatchRef, OrderID, DespatchStatusID, " & _
			"Truck, Driver, EntityAddressID, DeliveryNote, DespatchID, DespatchOrderLineID, ReasonForLossID, WriteOffValue, ConsignmentID, SupplierID, " & _
			"Exported, LocalTransportCompanyID, OutofTownTransportCompanyID, CharageableFreight, Reprint, Contract, BatchId, FacilityId, InwardsReceiptId, Weight, " & _
			"DespatchPackId, CreditNoteId, CreditRate, DebitRate, ReworkRunPackId, ReworkResultId, ReworkRunId, CustomerId, PackrunQcLotId, CustomerPackingNumber, " & _
			"GSTApplicable, DisplayUntilDate, HarvestDate, FirstPackAdded, LastPackRemoved, PalletSpaces, ChepDocketNumber, PackrunChargeTypeId, LoadingComplete, InProgress, " & _
			"PackagingTransTypeId, ExternalPackNumber, PickerID, OldPickerId, PayrollExported, FieldPackQualityId, OldFieldPackQualityId, OldPickRateId, PickRateId, TempPalletId, " & _
			"DebitNoteId, SequenceNumber, FairTrade, PrintingStationAreaId FROM [dbo].[TransPack]",
			String.Empty)
			' The DataTable is filled inside the Using block, so the command is disposed as soon
			' as the rows are read and before any objects are built.
			datTemp = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		' An empty result table gives an empty queryable, not Nothing.
		For Each row As DataRow In datTemp.Rows
			Dim obj As New TransPack(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(row)
			objList.Add(obj)
		Next
		'
		'	Return the list as IQueryable - this appears to be the most
		'	efficient way of returning the results
		'
		Dim arr As TransPack()
		' The list is copied into an array and wrapped with AsQueryable; later changes to objList
		' would not show in the returned sequence.
		arr = objList.ToArray()
		'
		Return arr.AsQueryable
	End Function

#End Region

#Region " Public Methods that return data as a DataTable "

	''' <summary>
	''' Passes a new, unconditioned FilterArguments to the ListAsDataTable overload that takes
	''' filter arguments.
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments())
	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments())
	End Function

	''' <summary>
	''' Only an OptionalStringArgument that matches the single Case below is accepted; any other
	''' value throws a SystemException before any SQL is run.
	''' </summary>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		Dim optionalSort As String
		Dim sql As String
		Dim sqlSelect As String
		Dim sqlWhere As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlWhere = ""
				optionalSort = ""
				' Returns the pack key as [ID] and the header's ComputerName as the display text.
				' The LEFT OUTER JOIN keeps packs whose TransHeaderID has no matching header, and
				' those rows show Null text.
				sqlSelect = "SELECT " & _
				" [dbo].[TransPack].TransPackID As [ID], [dbo].[TransHeader].ComputerName AS [Trans Header] " & _
				"FROM [dbo].[TransPack]  " & _
				"LEFT OUTER JOIN [dbo].[TransHeader] ON [dbo].[TransPack].TransHeaderID = [dbo].[TransHeader].TransHeaderId"
				' Combo rows are ordered by header computer name, ascending.
				optionalSort = " ORDER BY dbo.TransHeader.ComputerName ASC"
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		'
		'	Build the Where clauses
		'
		sql = CreateWhereFromArrayList(filterArgs)
		'
		'	Call the base class to perform the work
		'
		Return FetchListForComboControl(filterArgs, sqlSelect, sql, optionalSort, sqlWhere)
	End Function

	''' <summary>
	''' Gets the mapped column names and asks IsRecordUniqueInDataTable whether row duplicates
	''' another row of datTable on those columns. Being Overridable lets a subclass change which
	''' check is used.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		' Declaring the bound as -1 creates a zero-length array, which is the starting value
		' handed to GetMappedFieldNames.
		Dim columnNames(-1) As String
		columnNames = GetMappedFieldNames(columnNames)
		Return IsRecordUniqueInDataTable(datTable, row, columnNames)
	End Function

#End Region

#Region " Public Methods that return a list as a DataSet "


	''' <summary>
	''' Same as the two-argument overload with an empty ORDER BY text.
	''' </summary>
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim orderBySql As String
		orderBySql = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
		' A missing filter is replaced by an empty FilterArguments, so OptionalStringArgument can
		' be read below without a null check.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments()
		Dim sqlSelect As String
		Dim sqlWhere As String
		Dim sqlPostOrderBy As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlPostOrderBy = ""
				' Every join except Pallet, TransHeader-independent DespatchPack and the Pallet
				' join is INNER, so a TransPack appears only when each of those related rows
				' exists. For example, a pack with no pallet is still listed with Null pallet
				' columns, but a pack whose DebitNoteId matches no DebitNote row is left out.
				sqlSelect = "SELECT dbo.TransPack.TransPackID AS ID, dbo.TransHeader.TransHeaderId, dbo.TransHeader.ComputerName AS [Trans Header], dbo.Pack.PackID, dbo.Pack.PackNumber AS Pack, dbo.TransPack.PackNumber AS [Pack Number], dbo.Planting.PlantingId, dbo.Planting.PlantingCode AS Planting, dbo.Packrun.PackrunId, dbo.Packrun.GraderCode AS Packrun, dbo.TransPack.PackedOnDate AS [Packed On Date], dbo.TransPack.BestBeforeDate AS [Best Before Date], dbo.TransPack.DisplayUntilDate AS [Display Until Date], dbo.Product.ProductId, dbo.Product.ProductDescription AS Product, dbo.Pallet.PalletId, dbo.Pallet.PalletNumber AS Pallet, dbo.PackStatus.PackStatusID, dbo.PackStatus.PackStatusDescription AS [Pack Status], dbo.TransPack.PackedOrderLineID AS [Packed Order Line], dbo.TransPack.ReTippedPackrunID AS [Re Tipped Packrun], dbo.PackJob.PackJobID, dbo.PackJob.PackrunID AS [Pack Job], dbo.TransPack.DespatchDate AS [Despatch Date], dbo.TransPack.ConcurTimeStamp AS [Concur Time Stamp], dbo.TransPack.DespatchRef AS [Despatch Ref], dbo.[Order].OrderID, dbo.[Order].CustomerID AS [Order], dbo.DespatchStatus.DespatchStatusID, dbo.DespatchStatus.DespatchStatusDescription AS [Despatch Status], dbo.TransPack.Truck, dbo.TransPack.Driver, dbo.EntityAddress.EntityAddressId, dbo.EntityAddress.PostalCode AS [Entity Address], dbo.TransPack.DeliveryNote AS [Delivery Note], dbo.Despatch.DespatchID, dbo.Despatch.DespatchRef AS Despatch, dbo.TransPack.DespatchOrderLineID AS [Despatch Order Line], dbo.ReasonForLoss.ReasonForLossID, dbo.ReasonForLoss.ReasonForLossDescription AS [Reason For Loss], dbo.TransPack.WriteOffValue AS [Write Off Value], dbo.TransPack.ConsignmentID AS Consignment, dbo.Supplier.SupplierId, dbo.Supplier.ExportSiteName AS Supplier, dbo.TransPack.Exported, dbo.TransPack.LocalTransportCompanyID AS [Local Transport Company], dbo.TransPack.OutofTownTransportCompanyID AS [Outof Town Transport Company], dbo.TransPack.CharageableFreight AS [Charageable Freight], dbo.TransPack.Reprint, dbo.TransPack.Contract, dbo.Batch.BatchId, dbo.Batch.BatchCode AS Batch, dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS Facility, dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.SupplierId AS [Inwards Receipt], dbo.TransPack.Weight, dbo.DespatchPack.DespatchPackId, dbo.CreditNote.CreditNoteID, dbo.CreditNote.CreditRef AS [Credit Note], dbo.TransPack.CreditRate AS [Credit Rate], dbo.DebitNote.DebitRef AS [Debit Note], dbo.TransPack.DebitRate AS [Debit Rate] FROM dbo.TransPack INNER JOIN dbo.TransHeader ON dbo.TransPack.TransHeaderID = dbo.TransHeader.TransHeaderId INNER JOIN dbo.Pack ON dbo.TransPack.PackID = dbo.Pack.PackID INNER JOIN dbo.Planting ON dbo.TransPack.PlantingID = dbo.Planting.PlantingId INNER JOIN dbo.Packrun ON dbo.TransPack.PackrunID = dbo.Packrun.PackrunId INNER JOIN dbo.Product ON dbo.TransPack.ProductID = dbo.Product.ProductId LEFT OUTER JOIN dbo.Pallet ON dbo.TransPack.PalletID = dbo.Pallet.PalletId INNER JOIN dbo.PackStatus ON dbo.TransPack.PackStatusID = dbo.PackStatus.PackStatusID INNER JOIN dbo.PackJob ON dbo.TransPack.PackJobID = dbo.PackJob.PackJobID INNER JOIN dbo.[Order] ON dbo.TransPack.OrderID = dbo.[Order].OrderID INNER JOIN dbo.DespatchStatus ON dbo.TransPack.DespatchStatusID = dbo.DespatchStatus.DespatchStatusID INNER JOIN dbo.EntityAddress ON dbo.TransPack.EntityAddressID = dbo.EntityAddress.EntityAddressId INNER JOIN dbo.Despatch ON dbo.TransPack.DespatchID = dbo.Despatch.DespatchID INNER JOIN dbo.ReasonForLoss ON dbo.TransPack.ReasonForLossID = dbo.ReasonForLoss.ReasonForLossID INNER JOIN dbo.Supplier ON dbo.TransPack.SupplierID = dbo.Supplier.SupplierId INNER JOIN dbo.Batch ON dbo.TransPack.BatchId = dbo.Batch.BatchId INNER JOIN dbo.Facility ON dbo.TransPack.FacilityId = dbo.Facility.FacilityId INNER JOIN dbo.InwardsReceipt ON dbo.TransPack.InwardsReceiptId = dbo.InwardsReceipt.InwardsReceiptId INNER JOIN dbo.CreditNote ON dbo.TransPack.CreditNoteId = dbo.CreditNote.CreditNoteID INNER JOIN dbo.DebitNote ON dbo.TransPack.DebitNoteId = dbo.DebitNote.DebitNoteID LEFT OUTER JOIN dbo.DespatchPack ON dbo.TransPack.DespatchPackId = dbo.DespatchPack.DespatchPackId"
			' Any other OptionalStringArgument value throws, as in FetchListForComboControl.
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		'
		'	Build the Where clauses
		'
		sqlWhere = CreateWhereFromArrayList(filterArgs)
		'
		'	Call the base class to perform the work
		'
		Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlPostOrderBy)
	End Function

	Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
		' Data-set fetches are only passed on when the client is a WCF service or Web API, and
		' they go through DalvaVanProvider. Any other client type throws, with the fetch name and
		' type name in the message.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientIsWcfService, ISystemArguments.ClientTypeIndex.ClientIsWebApi
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select
	End Function

	''' <summary>
	''' Unlike FetchDataSet, an unsupported client type does not throw here; the message goes into
	''' errmsg and False is returned, so callers must check both.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientIsWcfService, ISystemArguments.ClientTypeIndex.ClientIsWebApi
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

	''' <summary>
	''' Same dispatch as the string overload, but the payload is a DataSet and the error text names
	''' the fetch instead of the method.
	''' </summary>
	Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientIsWcfService, ISystemArguments.ClientTypeIndex.ClientIsWebApi
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

#End Region

#Region " Public Methods that return a list as a List(Of TransPack) "

	''' <summary>
	''' Passes Nothing as the filter, where TransPacks() passes a new FilterArguments; CreateCommand
	''' therefore receives Nothing in this path.
	''' </summary>
	Public Function ListAsTransPacks() As List(Of TransPack)
		Return ListAsTransPacks(Nothing)
	End Function

	''' <summary>
	''' Uses the same SELECT and row-loading steps as the private TransPacks overload, but returns
	''' the List itself, so callers can add or remove items.
	''' </summary>
	Private Function ListAsTransPacks(filterArgs As IFilterArguments) As List(Of TransPack)
		Dim objList As New List(Of TransPack)
		Dim datTemp As DataTable
		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT " & _
			" TransPackID, TransHeaderID, PackID, PackNumber, PlantingID, PackrunID, PackedOnDate, BestBeforeDate, ProductID, PalletID, " & _
			"PackStatusID, PackedOrderLineID, ReTippedPackrunID, PackJobID, DespatchDate, CreatedDateTime, ConcurTimeStamp, DespatchRef, OrderID, DespatchStatusID, " & _
			"Truck, Driver, EntityAddressID, DeliveryNote, DespatchID, DespatchOrderLineID, ReasonForLossID, WriteOffValue, ConsignmentID, SupplierID, " & _
			"Exported, LocalTransportCompanyID, OutofTownTransportCompanyID, CharageableFreight, Reprint, Contract, BatchId, FacilityId, InwardsReceiptId, Weight, " & _
			"DespatchPackId, CreditNoteId, CreditRate, DebitRate, ReworkRunPackId, ReworkResultId, ReworkRunId, CustomerId, PackrunQcLotId, CustomerPackingNumber, " & _
			"GSTApplicable, DisplayUntilDate, HarvestDate, FirstPackAdded, LastPackRemoved, PalletSpaces, ChepDocketNumber, PackrunChargeTypeId, LoadingComplete, InProgress, " & _
			"PackagingTransTypeId, ExternalPackNumber, PickerID, OldPickerId, PayrollExported, FieldPackQualityId, OldFieldPackQualityId, OldPickRateId, PickRateId, TempPalletId, " & _
			"DebitNoteId, SequenceNumber, FairTrade, PrintingStationAreaId FROM [dbo].[TransPack]",
			String.Empty)
			datTemp = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		For Each row As DataRow In datTemp.Rows
			Dim obj As New TransPack(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(row)
			objList.Add(obj)
		Next
		' An empty query result gives an empty list, not Nothing.
		Return objList
	End Function

#End Region

#Region " ListAsTransPacksByXXX Methods "

	''' <summary>
	''' Each ByXXX method in this region builds a new FilterArguments with one equality condition on
	''' the named key and passes it to the matching list form. That form is an IQueryable, a
	''' DataTable, a List or combo rows.
	''' </summary>
	Public Function TransPacksByTransHeaderId(value As Integer) As System.Linq.IQueryable(Of TransPack)
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.TransHeaderId("=") = value
		Return TransPacks(filterArgs)
	End Function
	''' <summary>
	''' Goes through the base ListAsDataTable overload that takes filter arguments, so its columns
	''' come from there, not from FetchList's joined SELECT.
	''' </summary>
	Public Function ListAsDataTableByTransHeaderId(value As Integer) As DataTable
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.TransHeaderId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsTransPacksByTransHeaderId(value As Integer) As List(Of TransPack)
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.TransHeaderId("=") = value
		Return ListAsTransPacks(filterArgs)
	End Function
	''' <summary>
	''' Combo rows limited to one header still use the ComputerName display text and ordering from
	''' FetchListForComboControl.
	''' </summary>
	Public Function FetchListForComboControlByTransHeaderId(value As Integer) As DataTable
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.TransHeaderId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' PackId works like the TransHeaderId group: four forms sharing one equality filter.
	''' </summary>
	Public Function TransPacksByPackId(value As Integer) As System.Linq.IQueryable(Of TransPack)
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PackId("=") = value
		Return TransPacks(filterArgs)
	End Function
	Public Function ListAsDataTableByPackId(value As Integer) As DataTable
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PackId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsTransPacksByPackId(value As Integer) As List(Of TransPack)
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PackId("=") = value
		Return ListAsTransPacks(filterArgs)
	End Function
	Public Function FetchListForComboControlByPackId(value As Integer) As DataTable
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PackId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' PlantingId follows the same four-form pattern.
	''' </summary>
	Public Function TransPacksByPlantingId(value As Integer) As System.Linq.IQueryable(Of TransPack)
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PlantingId("=") = value
		Return TransPacks(filterArgs)
	End Function
	Public Function ListAsDataTableByPlantingId(value As Integer) As DataTable
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PlantingId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsTransPacksByPlantingId(value As Integer) As List(Of TransPack)
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PlantingId("=") = value
		Return ListAsTransPacks(filterArgs)
	End Function
	Public Function FetchListForComboControlByPlantingId(value As Integer) As DataTable
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PlantingId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' PackrunId follows the same four-form pattern.
	''' </summary>
	Public Function TransPacksByPackrunId(value As Integer) As System.Linq.IQueryable(Of TransPack)
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PackrunId("=") = value
		Return TransPacks(filterArgs)
	End Function
	Public Function ListAsDataTableByPackrunId(value As Integer) As DataTable
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PackrunId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsTransPacksByPackrunId(value As Integer) As List(Of TransPack)
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PackrunId("=") = value
		Return ListAsTransPacks(filterArgs)
	End Function
	Public Function FetchListForComboControlByPackrunId(value As Integer) As DataTable
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.PackrunId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function


	''' <summary>
	''' ProductId has only the IQueryable form and the DataTable form below; there is no List or
	''' combo shortcut for it.
	''' </summary>
	Public Function TransPacksByProductId(value As Integer) As System.Linq.IQueryable(Of TransPack)
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.ProductId("=") = value
		Return TransPacks(filterArgs)
	End Function
	Public Function ListAsDataTableByProductId(value As Integer) As DataTable
		Dim filterArgs As New TransPack.FilterArguments
		filterArgs.ProductId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

#End Region

End Class
