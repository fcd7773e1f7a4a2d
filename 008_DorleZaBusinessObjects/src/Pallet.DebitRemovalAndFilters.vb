' Queries pallet data and removes pallets and packs from debit notes for the Pallet class. Each
' query joins pallet tables into a SELECT and takes its WHERE text from
' Data.CreateWhereFromArrayList, built from filter arguments. It then runs through
' Data.CreateCommand and Data.ExecuteDataTable, or through FetchList. RemoveDebitPallet opens its
' own connection and transaction. It stages every pallet and pack line under one
' TransactionManager header, processes and commits them together, and then deletes the debit note
' if no packs are left on it. The nested FilterArguments class turns each property into a table
' and column filter through SetFilter and reads values back through GetFilterValue.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Pallet
	Inherits BaseBusinessClass
	Implements IBulkTransactionClass

#Region " Public Methods "

	''' <summary>
	''' Runs on the object's mDb and mDbTransaction and sorts by pallet number. The LEFT OUTER JOIN
	''' to Shipment adds no columns, but it lets args filter on Shipment columns without dropping
	''' receipts that have no shipment.
	''' </summary>
	Public Function FetchAlternatePalletNumbers(ByVal args As IFilterArguments) As DataTable
		Dim dt As DataTable
		Dim where = Data.CreateWhereFromArrayList(args)
		Dim sql = "SELECT Pallet.PalletId, Pallet.PalletNumber, Pallet.AlternatePalletNumber, InwardsReceipt.InwardsReceiptNumber, Product.ProductCode, Product.ProductDescription " &
					"FROM Pallet INNER JOIN " _
					& "Product ON Pallet.ProductId = Product.ProductID " _
					& "INNER JOIN InwardsReceipt ON Pallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId " _
					& "LEFT OUTER JOIN Shipment ON InwardsReceipt.ShipmentId = Shipment.ShipmentId"
		Dim orderby = "ORDER BY Pallet.PalletNumber"
		' The filter arguments go to CreateCommand along with the WHERE text, and the group-by
		' slot is left empty.
		Using cmd = Data.CreateCommand(mDb, mDbTransaction, args, sql, where, orderby, "")
			dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
		Return dt
	End Function

	''' <summary>
	''' The result is a deferred LINQ projection over the in-memory DataTable, so enumerating it
	''' re-reads that table, not the database. A Nothing table leaves the empty list in place.
	''' </summary>
	Public Function GetPalletIds(ByVal args As Pallet.FilterArguments) As IEnumerable(Of Integer)
		Dim sql = "
				SELECT PalletId FROM Pallet"
		Dim where As String = Data.CreateWhereFromArrayList(args)

		Dim filteredPalletIdList As IEnumerable(Of Integer) = New List(Of Integer)

		Using cmd = Data.CreateCommand(mDb, mDbTransaction, args, sql, where, String.Empty, String.Empty)
			Dim dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
			If (dt IsNot Nothing) Then filteredPalletIdList = From dr In dt Select dr.NzInt("PalletId")
		End Using
		Return filteredPalletIdList
	End Function

	''' <summary>
	''' palletPackIds maps each pallet id to the pack ids to write off from debitNoteId. Every
	''' failure inside the Try is caught and returned as UnexpectedError with the exception message,
	''' so callers must check the result. emptyDebitNote is only ever set to True, so the caller's
	''' starting value stands when the note is not deleted.
	''' </summary>
	Public Function RemoveDebitPallet(palletPackIds As Dictionary(Of Integer, IEnumerable(Of Integer)), debitNoteId As Integer, orderId As Integer, ByRef emptyDebitNote As Boolean) As IMethodResult
		Dim conn As DbConnection = Nothing
		Dim trans As DbTransaction = Nothing

		' An empty dictionary returns OK before any connection is opened, and emptyDebitNote is
		' left unchanged.
		If palletPackIds.Count = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.OK)
		End If

		Try
			conn = mSysArgs.Db.CreateConnection
			conn.Open()
			trans = conn.BeginTransaction
			' Object caching started here ends with CacheObjectTypeCommit on success or CacheDrop
			' in the Catch.
			mSysArgs.ObjectEvents.CacheStart()
			Dim tm As New TransactionManager(mSysArgs, trans)
			' All pallet and pack lines are staged under this single PalletWriteOff header, so
			' tm.Process applies them together after the loop.
			Dim th As TransHeader = tm.CreateTransHeader(Interfaces.DorleZaConstants.TransTypeIndex.PalletWriteOff, "")

			' This one Pallet object is reused; OpenRecord reloads it for each pallet, and the
			' FacilityId, PalletStatusId and lookup values read below belong to the pallet most
			' recently opened.
			Dim txnPallet As New Pallet(mSysArgs, trans)
			Dim txnDebitnote As New DebitNote(mSysArgs, trans)
			' The debit note is opened once inside the transaction, and its Order.CustomerId and
			' OrderId are stamped onto every pallet and pack line.
			Dim opr = txnDebitnote.OpenRecord(debitNoteId)

			If (opr.Result <> IMethodResult.MethodResultStatus.OK) Then
				' Throwing here jumps to the Catch, which rolls back the transaction and drops the
				' cache.
				Throw New ApplicationException($"Unable to open Debit Note record with ID {debitNoteId.ToString} {opr.ErrorMessage}")
			Else
				opr = Nothing
			End If
			Dim writtenOffPalletIds As New List(Of Integer)

			For Each writeOffPalletId In palletPackIds.Keys
				Dim openTxnPallet = txnPallet.OpenRecord(writeOffPalletId)
				If (openTxnPallet.Result <> IMethodResult.MethodResultStatus.OK) Then
					Throw New ApplicationException($"Unable to open Pallet record with ID {writeOffPalletId.ToString} {openTxnPallet.ErrorMessage}")
				Else
					openTxnPallet = Nothing
				End If

				' All packs for this pallet are opened before any lines are created for it, so a
				' bad pack id aborts before the pallet's lines are staged.
				Dim packs As New List(Of Pack)
				For Each writeOffPackId In palletPackIds(writeOffPalletId)
					Dim txnPack As New Pack(mSysArgs, trans)
					Dim openTxnPack = txnPack.OpenRecord(writeOffPackId)
					If (openTxnPack.Result <> IMethodResult.MethodResultStatus.OK) Then
						Throw New ApplicationException($"Unable to open Pallet record with ID {writeOffPackId.ToString} {openTxnPack.ErrorMessage}")
					Else
						openTxnPack = Nothing
					End If
					packs.Add(txnPack)
				Next
				' The count DebitPalletPackCount returns for this pallet and debit note is
				' compared with the number of pack ids supplied. For example, 10 against 4 gives
				' PartialReturn True, while 4 against 4 gives False.
				Dim debitPalletPackCount = New DebitPallet(mSysArgs, trans).DebitPalletPackCount(writeOffPalletId, debitNoteId)

				Dim warehouseId = txnPallet.FacilityId
				Dim palletStatusId As Integer = txnPallet.PalletStatusId
				' The pallet line keeps the pallet's current status, while every pack line gets
				' the WrittenOff status.
				Dim packStatusId As Integer = Interfaces.DorleZaConstants.PackStatusIndex.WrittenOff
				Dim partialReturn As Boolean = False
				partialReturn = debitPalletPackCount > palletPackIds(writeOffPalletId).Count

				' The pallet line records the pallet's lookup field, full number, status and
				' facility, together with the debit note, customer, order and the partial-return
				' flag.
				Dim txnPalletLine As TransPallet = th.CreateTransPallet
				txnPalletLine.PalletId = writeOffPalletId
				txnPalletLine.LookupField = txnPallet.LookupField
				txnPalletLine.FullPalletNumber = txnPallet.FullPalletNumber
				txnPalletLine.PalletStatusId = palletStatusId
				txnPalletLine.FacilityId = warehouseId
				txnPalletLine.DebitNoteId = debitNoteId
				txnPalletLine.CustomerId = txnDebitnote.Order.CustomerId
				txnPalletLine.OrderId = txnDebitnote.OrderId
				txnPalletLine.PartialReturn = partialReturn

				' One TransPack line per supplied pack, each with the pallet's facility and the
				' debit note's customer and order.
				For Each writeOffPack In packs
					Dim txnPackLine As TransPack = th.CreateTransPack
					txnPackLine.PalletId = writeOffPalletId
					txnPackLine.PackId = writeOffPack.ID
					txnPackLine.LookupField = writeOffPack.LookupField
					txnPackLine.PackStatusId = packStatusId
					txnPackLine.FacilityId = warehouseId
					txnPackLine.DebitNoteId = debitNoteId
					txnPackLine.CustomerId = txnDebitnote.Order.CustomerId
					txnPackLine.OrderId = txnDebitnote.OrderId
				Next
			Next
			' Process applies every staged line within trans, and Commit runs only if it returns
			' without throwing.
			Dim tmpo As New TransactionManagerProcessObjects(mSysArgs, trans, th)
			tm.Process(tmpo)
			trans.Commit()

			' Clearing trans stops the Catch from rolling back an already committed transaction. A
			' failure in the clean-up below still returns UnexpectedError, but the write-off stays
			' committed.
			trans = Nothing

			mSysArgs.ObjectEvents.CacheObjectTypeCommit()
			' This DebitNote is created without the transaction, so its pack count reads the state
			' after the commit.
			Dim chkDebitNote As New DebitNote(mSysArgs)
			' When no packs remain, the note is deleted. If EnableOrderlineDespatching is on, each
			' of its lines is deleted first with EnforceDelete set.
			If chkDebitNote.DebitNotePackCount(debitNoteId) = 0 Then
				If Registry.AppReg(mSysArgs).EnableOrderlineDespatching = True Then
					'The debit note is empty so delete it
					chkDebitNote.OpenRecord(debitNoteId)
					For Each dnl As DebitNoteLine In chkDebitNote.DebitNoteLines
						dnl.EnforceDelete = True
						dnl.DeleteRecord(dnl.ID)
					Next
				End If

				Dim del = chkDebitNote.DeleteRecord(debitNoteId)
				If (del.Result <> IMethodResult.MethodResultStatus.OK) Then
					Throw New ApplicationException($"Error deleting Debit Note record {del.ErrorMessage}")
				End If
				del = Nothing
				emptyDebitNote = True
			End If
			chkDebitNote = Nothing
			Return New MethodResult(IMethodResult.MethodResultStatus.OK)

		Catch ex As Exception
			' Rolls back only when the failure came before the commit.
			If trans IsNot Nothing Then trans.Rollback()
			'Drop the object cache
			mSysArgs.ObjectEvents.CacheDrop()
			Return New MethodResult(IMethodResult.MethodResultStatus.UnexpectedError, ex.Message)
		Finally
			' The connection is closed on every path, including the successful return.
			If conn IsNot Nothing Then conn.Close()
		End Try
	End Function

	''' <summary>
	''' Returns the location room, row and column of pallets selected by args, using FetchList with
	''' no ordering or grouping.
	''' </summary>
	Public Function FetchOldPalletLocationData(ByVal args As IFilterArguments) As DataTable
		Dim SQLselect As String = "SELECT        Pallet.PalletId, LocationRoom.LocationRoomId, LocationRoom.LocationRoomCode, LocationRow.LocationRowId, LocationRow.LocationRowCode, Pallet.LocationColumn
								      FROM          Pallet INNER JOIN
LocationRow ON Pallet.LocationRowId = LocationRow.LocationRowId INNER JOIN
LocationRoom ON Pallet.LocationRoomId = LocationRoom.LocationRoomId"
		Dim sysDB = CType(mSysArgs, SystemArguments).Db
		Dim sqlwhere As String
		sqlwhere = Data.CreateWhereFromArrayList(args)

		' Fixed conditions restrict the result to certain pallet statuses, a room id above zero, a
		' room area id below zero and rooms that are not coolstore map rooms. They are appended
		' with a leading AND after the text built from args.
		sqlwhere = sqlwhere & " AND Pallet.PalletStatusId NOT IN (2,3,4,5,6,11,12,14) AND LocationRoom.LocationRoomId > 0 AND Pallet.LocationRoomAreaId < 0 AND LocationRoom.IsCoolstoreMapRoom = 0"
		Dim orderby As String = String.Empty
		Dim groupby As String = String.Empty

		Return FetchList(args, SQLselect, sqlwhere, orderby, groupby)
	End Function

	''' <summary>
	''' Groups pallet lines by pallet and supplier through batch, planting and supplier module. The
	''' order by summed quantity means TOP (1) yields the supplier with the largest total. For
	''' example, lines of 30 from one supplier and 50 from another return the second. If args match
	''' several pallets, only one row comes back overall.
	''' </summary>
	Public Function RollUpPalletSupplier(ByVal args As IFilterArguments) As DataTable
		Dim SQLselect As String = "SELECT        TOP (1) PalletLine.PalletId, Supplier.SupplierCode, Supplier.SupplierDescription
								      FROM          PalletLine INNER JOIN
													Batch ON PalletLine.BatchId = Batch.BatchId INNER JOIN
													Planting ON Batch.PlantingId = Planting.PlantingId INNER JOIN
													SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN
													Supplier ON SupplierModule.SupplierId = Supplier.SupplierId"
		Dim sysDB = CType(mSysArgs, SystemArguments).Db
		Dim sqlwhere As String
		sqlwhere = Data.CreateWhereFromArrayList(args)
		Dim groupby As String = " GROUP BY PalletLine.PalletId, Supplier.SupplierCode, Supplier.SupplierDescription"
		Dim orderby = " ORDER BY SUM(PalletLine.Quantity) DESC"

		Return FetchList(args, SQLselect, sqlwhere, orderby, groupby)
	End Function

	''' <summary>
	''' Looks up a single pallet by exact pallet number and returns its id, number, product, summed
	''' quantity, status and a readable location.
	''' </summary>
	Public Function FetchScannedPalletForLocationRoom(ByVal palletnumber As String) As DataTable

		Dim filters As New FilterArguments()
		filters.PalletNumber("=") = palletnumber

		' CurrentLocation joins the room, row, column and height codes with spaces, leaving blank
		' any part whose id is -1. The whole value is blank when the room id is -1.
		Dim SQLselect As String = "SELECT TOP (1) Pallet.PalletId, Pallet.PalletNumber, Product.ProductCode, SUM(PalletLine_1.Quantity) AS Quantity, PalletStatus.PalletStatusDescription, " & _
" CASE dbo.LocationRoom.LocationRoomId WHEN - 1 THEN '' ELSE dbo.LocationRoom.LocationRoomCode + ' ' + (CASE dbo.LocationRow.LocationRowId WHEN - 1 THEN '' ELSE dbo.LocationRow.LocationRowCode END)" & vbCrLf & _
"+ ' ' + (CASE dbo.Pallet.LocationColumnId WHEN - 1 THEN '' ELSE CAST(dbo.LocationColumn.LocationColumnCode AS VARCHAR(10)) END) + ' ' +(CASE dbo.LocationHeight.LocationHeightId WHEN -1 THEN '' ELSE  CAST(dbo.LocationHeight.LocationHeightCode AS VARCHAR(10)) END) END AS CurrentLocation" & vbCrLf & _
"FROM   PalletLine INNER JOIN" & vbCrLf & _
"Product ON PalletLine.ProductId = Product.ProductId INNER JOIN" & vbCrLf & _
"PalletLine AS PalletLine_1 ON PalletLine.PalletId = PalletLine_1.PalletId INNER JOIN" & vbCrLf & _
"Pallet ON PalletLine.PalletId = Pallet.PalletId INNER JOIN" & vbCrLf & _
"PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID INNER JOIN" & vbCrLf & _
"LocationRoom ON Pallet.LocationRoomId = LocationRoom.LocationRoomId INNER JOIN" & vbCrLf & _
"LocationColumn ON Pallet.LocationColumnId = LocationColumn.LocationColumnId INNER JOIN" & vbCrLf & _
"LocationHeight ON Pallet.LocationHeightId = LocationHeight.LocationHeightId INNER JOIN" & vbCrLf & _
"LocationRow ON Pallet.LocationRowId = LocationRow.LocationRowId"
		Dim sysDB = CType(mSysArgs, SystemArguments).Db
		Dim sqlwhere As String
		sqlwhere = Data.CreateWhereFromArrayList(filters)
		' The self-join on PalletLine as PalletLine_1 sums quantities across the pallet's lines
		' for each grouped row. TOP (1) with ORDER BY Quantity DESC keeps the row with the largest
		' sum.
		Dim groupby As String = " GROUP BY Pallet.PalletId, Pallet.PalletNumber, Product.ProductCode, PalletLine.Quantity, PalletStatus.PalletStatusDescription,LocationRoom.LocationRoomId, LocationRow.LocationRowId, Pallet.LocationColumnId, LocationHeight.LocationHeightId," & vbCrLf & _
"LocationRoom.LocationRoomCode, LocationRow.LocationRowCode, LocationColumn.LocationColumnCode, LocationHeight.LocationHeightCode"
		Dim orderby As String = "ORDER BY Quantity DESC"

		Return FetchList(filters, SQLselect, sqlwhere, orderby, groupby)
	End Function

	''' <summary>
	''' Lists the distinct product ids of the packs on this pallet (Me.ID). The GROUP BY removes
	''' duplicates, and any exception returns an empty list, which looks the same as a pallet with
	''' no packs.
	''' </summary>
	Public Function ListPackProductIds() As List(Of Integer)
		Dim dt As New DataTable
		Dim filters As New FilterArguments
		filters.Id("=") = Me.ID
		Try
			Dim sql As String = "SELECT Pallet.PalletId, Product.ProductId
					FROM Pallet INNER JOIN
					Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN
					Product ON Pack.ProductID = Product.ProductId"
			Dim orderby As String = ""
			Dim groupby As String = " GROUP BY Pallet.PalletId, Product.ProductId"
			Dim where As String
			where = Data.CreateWhereFromArrayList(filters)
			Using cmd = Data.CreateCommand(mDb, mDbTransaction, filters, sql, where, orderby, groupby)
				dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
			End Using

			Return (From x In dt Select x.NzInt("ProductId")).ToList
		Catch ex As Exception
			Return New List(Of Integer)
		End Try
	End Function

	''' <summary>
	''' The pallet number is passed as a parameter. MIN(Pack.BestBeforeDate) gives the earliest
	''' best-before date among the pallet's packs. Units per pallet fall back to 0 and the despatch
	''' reference falls back to an empty string when there is no match.
	''' </summary>
	Public Function GetPalletDetailsForMobileEnquiry(ByVal palletNumber As String) As DataTable
		Dim sql As String
		sql = "SELECT Pallet.PalletId, Pallet.PalletNumber, Product.ProductCode, Product.ProductDescription, PalletType.PalletTypeCode, PalletType.PalletTypeDescription, PalletStatus.PalletStatusId, PalletStatus.PalletStatusDescription, Facility.FacilityCode, 
            Facility.FacilityDescription, Packrun.PackrunCode, InwardsReceipt.InwardsReceiptNumber, ISNULL(ProductToPalletType.UnitsPerPallet, 0) AS UnitsPerPallet, Pallet.PartPallet, Product.InwardsProduct, MIN(Pack.BestBeforeDate) 
            AS BestBeforeDate, Pallet.CreatedDateTime, Pallet.MixedMaterial, PickType.PickTypeDescription, ISNULL(vw_LatestPalletDespatchV2.DespatchRef, '') AS DespatchRef
FROM Pallet INNER JOIN
            Product ON Pallet.ProductId = Product.ProductId INNER JOIN
            PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN
            PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID INNER JOIN
            Facility ON Pallet.FacilityId = Facility.FacilityId INNER JOIN
            InwardsReceipt ON Pallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId INNER JOIN
            PickType ON PickType.PickTypeId = InwardsReceipt.PickTypeId INNER JOIN
            Packrun ON Pallet.TippedPackrunId = Packrun.PackrunId INNER JOIN
            Pack ON Pallet.PalletId = Pack.PalletID LEFT OUTER JOIN
            ProductToPalletType ON Product.ProductId = ProductToPalletType.ProductId AND PalletType.PalletTypeID = ProductToPalletType.PalletTypeId LEFT OUTER JOIN
            vw_LatestPalletDespatchV2 ON Pallet.PalletId = vw_LatestPalletDespatchV2.PalletId
			WHERE PalletNumber = @PalletNumber
		GROUP BY Pallet.PalletId, Pallet.PalletNumber, Product.ProductCode, Product.ProductDescription, PalletType.PalletTypeCode, PalletType.PalletTypeDescription, PalletStatus.PalletStatusId, PalletStatus.PalletStatusDescription, Facility.FacilityCode, 
                         Facility.FacilityDescription, Packrun.PackrunCode, InwardsReceipt.InwardsReceiptNumber, ProductToPalletType.UnitsPerPallet, Pallet.PartPallet, Product.InwardsProduct, Pallet.CreatedDateTime, Pallet.MixedMaterial, PickType.PickTypeDescription, vw_LatestPalletDespatchV2.DespatchRef"
		Dim cmd = mDb.GetSqlStringCommand(sql)
		mDb.AddInParameter(cmd, "@PalletNumber", DbType.String, palletNumber)

		Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, cmd)

		' The location comes from a separate query on vw_PalletLocations with the same parameter
		' and fills the Location column added below.
		sql = "SELECT CurrentLocation FROM dbo.vw_PalletLocations WHERE PalletNumber = @PalletNumber"
		cmd = mDb.GetSqlStringCommand(sql)
		mDb.AddInParameter(cmd, "@PalletNumber", DbType.String, palletNumber)

		Dim dtLocation As DataTable = Data.ExecuteDataTable(mSysArgs, cmd)

		' The column is added before the early return, so even an empty result carries a Location
		' column.
		dt.Columns.Add("Location")

		' An unknown pallet number, or one with no packs, leaves dt empty, and the empty
		' table is returned.
		If dt.Rows.Count = 0 Then Return dt

		' Only the first location row is used, and Location stays null when the view has no row
		' for this number.
		If dtLocation.Rows.Count > 0 Then
			dt.Rows(0).Item("Location") = dtLocation.Rows(0).Item("CurrentLocation")
		End If

		Dim palletId As Integer = dt.Rows(0).NzInt("PalletId")

		' Only ID is assigned before TippedPackrun is read. The query's PackrunCode is then
		' overwritten with that packrun's DescriptionField.
		Dim txnPallet As New Pallet(mSysArgs) With {.ID = palletId}

		dt.Rows(0).Item("PackrunCode") = txnPallet.TippedPackrun.DescriptionField
		txnPallet = Nothing

		Return dt
	End Function

	''' <summary>
	''' Lists the packs of one pallet with product, batch, supplier and inwards receipt details,
	''' ordered by pack number. Packs come from vw_PalletWriteOffPacks when isWriteOff is set and
	''' from vw_PalletPacks otherwise.
	''' </summary>
	Public Function GetPacksForEnquiry(ByVal palletId As Integer, ByVal isWriteOff As Boolean) As DataTable
		Dim tableName As String = "vw_PalletPacks"
		Dim sql As String = ""

		If (isWriteOff) Then
			tableName = "vw_PalletWriteOffPacks"
		End If

		' The chosen view name fills all six placeholders, qualifying the columns that the joined
		' tables also have. The LEFT OUTER JOINs keep packs that have no inwards receipt, with a
		' null receipt number.
		sql = String.Format("SELECT {0}.PackID, PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, ProductId, ProductCode, Product, ProductDescription, {1}.PalletID, 
				ProduceImage, ProductSizeCode, HandlingUnitCode, InwardsProduct, Weight, BatchCode, ProductId, OrderNumber, PackrunCode, FillByWeight, PlantingCode, 
				SupplierModuleDescription, {2}.HarvestDate, FruitPerPack, GradeCode, BrandCode, FairTrade, SupplierCode, 
				SupplierDescription, {3}.LotNumber, InwardsReceiptNumber 
			FROM {4} LEFT OUTER JOIN
				InwardsReceiptPack ON InwardsReceiptPack.PackId = {5}.PackID LEFT OUTER JOIN
				InwardsReceipt ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPack.InwardsReceiptId", tableName, tableName, tableName, tableName, tableName, tableName
		)

		Dim filters As New List(Of IFilterParameter)
		' The pallet filter is qualified with the same view name, so it matches whichever view was
		' chosen.
		filters.Add(New FilterParameter(tableName, "PalletID", DbType.Int32, palletId, "="))

		Dim where As String = Data.CreateWhereFromArrayList(filters)

		Try
			Using cmd = Data.CreateCommand(mSysArgs, mDbTransaction, filters, sql, where, " ORDER BY PackNumber ")
				Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
			End Using
		Catch ex As Exception
			Throw ex
		End Try
	End Function
#End Region

#Region " Public Class FilterArguments "

	Partial Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' These flags are held only as values; nothing in this class turns them into filter
		''' clauses.
		''' </summary>
		Private _ShowInwardsProduct As Boolean
		Private _ShowInwardsProductOnly As Boolean
		Private _ShowEmptyPallets As Boolean
		Private _IncludePackDetails As Boolean
		Private _UseCustomPalletList As Boolean

#Region " Public Properties "

		''' <summary>
		''' Write-only list filter on the pallet table's PalletId, using the given operator and
		''' PalletIDs as both trailing name arguments.
		''' </summary>
		Public WriteOnly Property PalletIDs(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIDs", "PalletIDs")
			End Set
		End Property

		Public WriteOnly Property SourcePalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "SourcePalletId", DbType.Int32, value, arithOperator, "SourcePalletIds", "SourcePalletIds")
			End Set
		End Property

		Public WriteOnly Property TippedPackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, value, arithOperator, "TippedPackrunIds", "TippedPackrunIds")
			End Set
		End Property

		Public WriteOnly Property PalletNumbers(Optional ByVal arithOperator As String = "=") As List(Of String)
			Set(value As List(Of String))
				' Filters on the class's display field in its main table, so the list values are
				' matched as strings.
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator, "PalletNumbers", "PalletNumbers")
			End Set
		End Property

		''' <summary>
		''' The arithOperator argument is ignored; the filter always uses IN against
		''' vw_PalletTipList, so the query must include that view.
		''' </summary>
		Public WriteOnly Property PalletIndicators(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter("vw_PalletTipList", "PalletIndicators", DbType.Int32, value, "IN")
			End Set
		End Property

#End Region

#Region " Filter Properties "

		Public Property ShowInwardsProduct() As Boolean
			Get
				Return _ShowInwardsProduct
			End Get
			Set(ByVal Value As Boolean)
				_ShowInwardsProduct = Value
			End Set
		End Property

		Public Property ShowInwardsProductOnly() As Boolean
			Get
				Return _ShowInwardsProductOnly
			End Get
			Set(ByVal Value As Boolean)
				_ShowInwardsProductOnly = Value
			End Set
		End Property

		Public Property ShowEmptyPallets() As Boolean
			Get
				Return _ShowEmptyPallets
			End Get
			Set(ByVal Value As Boolean)
				_ShowEmptyPallets = Value
			End Set
		End Property

		Public Property IncludePackDetails() As Boolean
			Get
				Return _IncludePackDetails
			End Get
			Set(ByVal Value As Boolean)
				_IncludePackDetails = Value
			End Set
		End Property

		Public Property UseCustomPalletList() As Boolean
			Get
				Return _UseCustomPalletList
			End Get
			Set(ByVal value As Boolean)
				_UseCustomPalletList = value
			End Set
		End Property

		''' <summary>
		''' The filter names the table Packrun_1, so it only matches queries that give Packrun that
		''' name. The getter passes 0 as its default.
		''' </summary>
		Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue("Packrun_1", "PackrunId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter("Packrun_1", "PackrunId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Supplier, module, planting, produce and variety filters use bracketed dbo table names,
		''' which must match the table names in the query they are applied to.
		''' </summary>
		Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue("[dbo].[Supplier]", "SupplierId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter("[dbo].[Supplier]", "SupplierId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue("[dbo].[SupplierModule]", "SupplierModuleId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter("[dbo].[SupplierModule]", "SupplierModuleId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue("[dbo].[Planting]", "PlantingId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter("[dbo].[Planting]", "PlantingId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue("[dbo].[Produce]", "ProduceId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter("[dbo].[Produce]", "ProduceId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue("[dbo].[Variety]", "VarietyId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter("[dbo].[Variety]", "VarietyId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The getter passes an empty list as its default, and the setter stores the whole list
		''' with the given operator.
		''' </summary>
		Public Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Get
				Return GetFilterValue(TABLE_NAME, "PalletStatusId", New List(Of Integer))
			End Get
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters on the pallet table's PalletId; ListPackProductIds sets it to Me.ID with "=".
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "PalletId", 0)
			End Get
			Set(ByVal Value As Integer)
				SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
			End Set
		End Property

#End Region

	End Class

#End Region

End Class
