' Checks whether pallets fit in a location column's remaining capacity, and records credit-note
' returns, un-returns and removals of pallets and their packs. Each credit method opens its own
' connection and database transaction and calls CacheStart on the object-event cache. It then
' builds one TransHeader holding a TransPallet per pallet and a TransPack per pack, and passes the
' header to TransactionManager.Process before committing. Any exception rolls the transaction
' back, calls CacheDrop and reports the message through errMsg or an Error result; the connection
' is closed in every Finally. ValidateColumnCapacity relies on GetCurrentColumnCapacity for the
' space already used in the column.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces.DorleZaConstants

Partial Public Class Pallet
    Inherits BaseBusinessClass
	Implements DorleZa.Interfaces.IBulkTransactionClass

#Region "Methods"

    ''' <summary>
    ''' Returns an IMethodResult.Result result if OK
    ''' </summary>
    ''' <param name="sysargs"> A reference to the system info object.</param>
    ''' <param name="palletList">The pallet objects of pallets to process.</param>
    ''' <param name="locRoom">The LocationRoom object the pallets are in.</param>
    ''' <param name="rowId">The numeric row of Locations the Pallets are placed in.</param>
    ''' <param name="columnid">The numeric column of Locations the Pallets are placed in.</param>
    ''' <returns>IMethodResult</returns>
    Public Shared Function ValidateColumnCapacity(sysArgs As ISystemArguments, palletList As List(Of Pallet), locRoom As LocationRoom, rowId As Integer, columnid As Integer) As IMethodResult
        ' Starts at zero and accumulates the column units that the incoming pallets need.
        Dim newCapacity As Decimal
        Try
            ' An empty list has nothing to place, so it succeeds without querying the database.
            If palletList.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Result)
            ' Because Or does not short-circuit, locRoom is read even when columnid is 0. A null
            ' room therefore raises an exception, which the Catch turns into an Error result.
            If columnid = 0 Or locRoom.CapacityValidation = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Result)

            Dim Capacity As Decimal = CDec(locRoom.ColumnCapacity)
            ' GetCurrentColumnCapacity is an instance method, so a temporary Pallet built from
            ' sysArgs alone runs the query.
            Dim currentCapacity As Decimal = New Pallet(sysArgs).GetCurrentColumnCapacity(CInt(locRoom.ID), rowId, columnid)
            ' Each pallet adds its type's PalletsPerLocationColumn, so PalletType must be
            ' available on every pallet in the list.
            newCapacity += palletList.Sum(Function(pal) pal.PalletType.PalletsPerLocationColumn)
            ' Example: capacity 10, current 7 and two incoming pallets of 2 each gives 3 < 4,
            ' which is a warning. With incoming units of exactly 3, the test 3 < 3 is false, so
            ' filling the column exactly to capacity is allowed.
            If Capacity - currentCapacity < newCapacity Then
                Dim strPalet As String = "Could not locate pallet,"
                ' Only the message wording changes with the number of pallets; the check itself is
                ' the same.
                If palletList.Count > 1 Then strPalet = "Could not locate selected pallets,"
                Return New MethodResult(IMethodResult.MethodResultStatus.Warning, String.Format("{0} column capacity exceeded.", strPalet))
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Result)
        Catch ex As Exception
            ' Exceptions are not rethrown; callers must inspect the status to see the failure.
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sums PalletsPerLocationColumn over every pallet whose room, row and column match the
    ''' arguments, joining each pallet to its type. The three equality filters become the WHERE
    ''' clause.
    ''' </summary>
    Public Function GetCurrentColumnCapacity(roomId As Integer, rowId As Integer, column As Integer) As Decimal

        Dim filterArgs As New FilterArguments
        filterArgs.LocationRoomId("=") = roomId
        filterArgs.LocationRowId("=") = rowId
        filterArgs.LocationColumn("=") = column
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim sql As String =
            "SELECT dbo.Pallet.PalletId, " +
                "dbo.PalletType.PalletsPerLocationColumn AS CurrentCapacity, " +
                "dbo.Pallet.LocationRoomId, " +
                "dbo.Pallet.LocationRowId, " +
                "dbo.Pallet.LocationColumn " +
            "FROM dbo.Pallet " +
            "INNER JOIN dbo.PalletType " +
            "ON dbo.Pallet.PalletTypeId = dbo.PalletType.PalletTypeID"
        ' The command uses this instance's mDb and mDbTransaction.
        Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause, "", "")
            Dim records As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            ' Nothing converts to 0D for a Decimal return, so an empty column reports zero used
            ' capacity.
            If records.Rows.Count = 0 Then Return Nothing
            ' Each row is one pallet; NzDec reads the joined type capacity, aliased
            ' CurrentCapacity.
            Return records.AsEnumerable().Select(Function(row) row.NzDec("CurrentCapacity")).Sum()
        End Using
    End Function

    ''' <summary>
    ''' Opens each pallet record in turn and writes trans records for the whole pallet and every
    ''' pack on it. Returns True after commit; on failure it returns False and errMsg holds the
    ''' exception message.
    ''' </summary>
    Public Function ReturnPallets(palletIds As IEnumerable(Of Integer), creditNoteId As Integer, transType As TransTypeIndex, unReturn As Boolean, ByRef errMsg As String) As Boolean
        Dim targetFacilityId As Integer
        Dim palStatus As Integer
        Dim nextPackStatus As Integer

        Dim dbConnection As Common.DbConnection = Nothing
        Dim dbTransaction As Common.DbTransaction = Nothing
        Try
            dbConnection = mSysArgs.Db.CreateConnection
            dbConnection.Open()
            dbTransaction = dbConnection.BeginTransaction

            ' From here on, every exit either commits the cache after processing or drops it in
            ' the Catch.
            mSysArgs.ObjectEvents.CacheStart()

            'Create transaction manager and transaction header
            Dim transManager As New TransactionManager(mSysArgs, dbTransaction)
            ' The header's type drives how Process applies every TransPallet and TransPack added
            ' below.
            Dim transHead As TransHeader = transManager.CreateTransHeader(transType, "")

            ' A single Pallet instance is reused, and OpenRecord reloads it for each id in the
            ' loop.
            Dim palletRec As New Pallet(mSysArgs, dbTransaction)
            Dim credit As New CreditNote(mSysArgs, dbTransaction)

            Dim result As IMethodResult
            ' Opening failures are thrown rather than returned, so the Catch rolls back the work
            ' done so far.
            result = credit.OpenRecord(creditNoteId)
            If result.Result <> IMethodResult.MethodResultStatus.Result Then
                errMsg = "Unable to open Credit Note record with ID " + creditNoteId.ToString + " " + result.ErrorMessage
                Throw New ApplicationException(errMsg)
            End If
            result = Nothing

            ' Only Sale and Internal orders pass; any other order type is rejected before a pallet
            ' is touched.
            If credit.Order.OrderTypeId <> OrderType.OrderTypeIndex.Sale AndAlso credit.Order.OrderTypeId <> OrderType.OrderTypeIndex.Internal Then
                errMsg = "Unable to create credit note for a transfer"
                Throw New ApplicationException(errMsg)
            End If

            For Each palletId As Integer In palletIds

                result = palletRec.OpenRecord(palletId)
                If result.Result <> IMethodResult.MethodResultStatus.Result Then
                    errMsg = "Unable to open Pallet record with ID " + palletId.ToString + " " + result.ErrorMessage
                    Throw New ApplicationException(errMsg)
                End If
                result = Nothing

                ' The Despatched requirement applies only to CreditUnDespatch; a CreditDespatch
                ' has no pallet-status check.
                If transType = TransTypeIndex.CreditUnDespatch AndAlso palletRec.PalletStatusId <> PalletStatus.PalletStatusIndex.Despatched Then
                    errMsg = "Unable to return Pallet that is not despatched"
                    Throw New ApplicationException(errMsg)
                Else

                    ' For StockReturn with CreditUnDespatch: credit facility, pallet Returned,
                    ' packs CreditUnDespatch. For StockReturn with CreditDespatch: facility -1,
                    ' pallet Despatched, packs CreditDespatch. Other credit types keep the
                    ' pallet's own facility and status and mark the packs CreditDeleted. A
                    ' StockReturn with any other transType matches no case and keeps the previous
                    ' iteration's values, or 0 on the first.
                    Select Case credit.CreditTypeId
                        Case CreditType.CreditTypeIndex.StockReturn
                            Select Case transType
                                Case TransTypeIndex.CreditUnDespatch
                                    targetFacilityId = credit.FacilityId
                                    palStatus = PalletStatus.PalletStatusIndex.Returned
                                    nextPackStatus = PackStatus.PackStatusIndex.CreditUnDespatch
                                Case TransTypeIndex.CreditDespatch
                                    targetFacilityId = -1
                                    palStatus = PalletStatus.PalletStatusIndex.Despatched
                                    nextPackStatus = PackStatus.PackStatusIndex.CreditDespatch
                            End Select
                        Case Else
                            targetFacilityId = palletRec.FacilityId
                            palStatus = palletRec.PalletStatusId
                            nextPackStatus = PackStatus.PackStatusIndex.CreditDeleted
                    End Select


                    'create transPallet and assign to the TransHeader
                    Dim transPalletRec As TransPallet = transHead.CreateTransPallet
                    ' Pallet identity is copied from the opened record so that Process can locate
                    ' it.
                    transPalletRec.PalletId = palletId
                    transPalletRec.LookupField = palletRec.LookupField
                    transPalletRec.FullPalletNumber = palletRec.FullPalletNumber
                    transPalletRec.PalletStatusId = palStatus
                    transPalletRec.FacilityId = targetFacilityId

                    ' Assign credit note id in order not to use Adhoc properties. This hopefully will prevent transaction errors.
                    transPalletRec.CreditNoteId = creditNoteId
                    ' Customer and order come from the credit note's order, not from the pallet.
                    transPalletRec.CustomerId = credit.Order.CustomerId  'customerid
                    transPalletRec.OrderId = credit.OrderId  'orderId

                    ' Every pack on the pallet gets a TransPack sharing the pallet's target
                    ' facility and next pack status.
                    For Each palletPack In palletRec.Packs
                        Dim transPackRec As TransPack = transHead.CreateTransPack
                        transPackRec.PackId = palletPack.ID
                        transPackRec.LookupField = palletPack.LookupField
                        transPackRec.PalletId = palletId

                        transPackRec.PackStatusId = nextPackStatus
                        transPackRec.FacilityId = targetFacilityId

                        ' Assign credit note id in order not to use Adhoc properties. This hopefully will prevent transaction errors.
                        transPackRec.CreditNoteId = creditNoteId
                        transPackRec.CustomerId = credit.Order.CustomerId  'customerid
                        transPackRec.OrderId = credit.OrderId  'orderId
                    Next

                End If

            Next

            ' Create the transaction process object that will update the database records
            Dim transactionProcess As New TransactionManagerProcessObjects(mSysArgs, dbTransaction, transHead)

            ' Process the database records
            transManager.Process(transactionProcess)

            ' on unreturn, delete the parent credit that was created with the original return
            If transType = TransTypeIndex.CreditDespatch Then
                ' Deletion runs after Process but before Commit, so a failed delete also rolls
                ' back the pallet and pack updates.
                Dim delResult As IMethodResult = credit.DeleteRecord(credit.ID)
                If delResult.Result <> IMethodResult.MethodResultStatus.Result Then Throw New ApplicationException("Error deleting Credit Note record " +
                                                                  delResult.ErrorMessage)
                delResult = Nothing
            End If

            ' Here the cache is committed before the database commit.
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()

            ' Commit the data updates to the database
            dbTransaction.Commit()

            Return True

        Catch ex As Exception
            ' The transaction is Nothing if the failure came before BeginTransaction, so there is
            ' nothing to roll back.
            If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
            mSysArgs.ObjectEvents.CacheDrop()
            errMsg = ex.Message
            Return False

        Finally
            ' Runs on both the success and failure paths, so the connection is always released.
            If dbConnection IsNot Nothing Then dbConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' palletPackIds maps each pallet id to the pack ids to remove from the credit note. After the
    ''' removal commits, the credit note is deleted once it has no packs left, and emptyCreditNote
    ''' is then set True. Otherwise emptyCreditNote keeps the caller's value.
    ''' </summary>
    Public Function RemoveCreditPallet(palletPackIds As Dictionary(Of Integer, IEnumerable(Of Integer)), creditNoteId As Integer, orderId As Integer, ByRef emptyCreditNote As Boolean) As IMethodResult
        Dim targetFacilityId As Integer
        Dim palStatus As Integer
        Dim nextPackStatus As Integer
        Dim parentPalletId As Integer

        Dim dbConnection As Common.DbConnection = Nothing
        Dim dbTransaction As Common.DbTransaction = Nothing
        ' An empty map returns Result before any connection is opened.
        If palletPackIds.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Result)
        Try

            dbConnection = mSysArgs.Db.CreateConnection
            dbConnection.Open()
            dbTransaction = dbConnection.BeginTransaction

            mSysArgs.ObjectEvents.CacheStart()

            'Create transaction manager and transaction header
            Dim transManager As New TransactionManager(mSysArgs, dbTransaction)
            Dim transHead As TransHeader = transManager.CreateTransHeader(TransTypeIndex.CreditDeletePallet, "")

            Dim palletRec As New Pallet(mSysArgs, dbTransaction)
            Dim credit As New CreditNote(mSysArgs, dbTransaction)
            Dim result As IMethodResult
            result = credit.OpenRecord(creditNoteId)
            If result.Result <> IMethodResult.MethodResultStatus.Result Then
                Throw New ApplicationException("Unable to open Credit Note record with ID " + creditNoteId.ToString + " " + result.ErrorMessage)
            End If
            result = Nothing

            Dim creditDt As New DataTable
            ' Pallet ids are sent to vw_OrderPallets in batches of 1000 and the results merged
            ' into one table. The view is queried with Nothing as its transaction.
            For Each palletPack As IEnumerable(Of Integer) In palletPackIds.Keys.InBatches(1000)
                Dim palletFilter As New vw_OrderPallets.FilterArguments
                palletFilter.PalletIds("=") = palletPack.ToList
                creditDt.Merge(New vw_OrderPallets(mSysArgs, Nothing).ListAsDataTable(palletFilter))
            Next


            For Each palletId As Integer In palletPackIds.Keys

                ' palletRec is reused and reopened for each pallet key.
                result = palletRec.OpenRecord(palletId)
                If result.Result <> IMethodResult.MethodResultStatus.Result Then
                    Throw New ApplicationException("Unable to open Pallet record with ID " + palletId.ToString + " " + result.ErrorMessage)
                End If
                result = Nothing

                Dim childPallets As New List(Of Pack)
                ' Each listed pack is opened as its own Pack and kept for the trans loop below; an
                ' open failure aborts the whole removal.
                For Each packId As Integer In palletPackIds(palletId)
                    Dim packRec As New Pack(mSysArgs, dbTransaction)
                    result = packRec.OpenRecord(packId)
                    If result.Result <> IMethodResult.MethodResultStatus.Result Then Throw New ApplicationException("Unable to open Pallet record with ID " + packId.ToString + " " + result.ErrorMessage)
                    result = Nothing
                    childPallets.Add(packRec)
                Next

                ' test if we are removing some but not all pallet packs from the credit note
                Dim CreditPalletPackCount As Integer = New CreditPallet(mSysArgs, dbTransaction).CreditPalletPackCount(palletId, creditNoteId)

                ' isPartialPallet is True when the credit note holds more packs of this pallet
                ' than are being removed. isPartialReturn is True when the pallet id is not among
                ' the pallets returned by vw_OrderPallets.
                Dim isPartialPallet As Boolean = False
                Dim isPartialReturn As Boolean = False
                Select Case credit.CreditTypeId
                    Case CreditType.CreditTypeIndex.StockReturn
                        ' remove a pallet (and all packs on it) from an existing credit note that had multiple pallets
                        Dim distinctList As List(Of Integer) = creditDt.AsEnumerable().Select(Function(row) row.NzInt("PalletId")).Distinct().ToList()
                        ' The distinct list is recomputed for every pallet but depends only on
                        ' creditDt, which does not change inside the loop.
                        isPartialReturn = Not distinctList.Contains(CInt(palletRec.ID))
                        ' StockReturn removals move the pallet to the credit note's facility, set
                        ' it back to Despatched and mark its packs CreditDeleted.
                        targetFacilityId = credit.FacilityId
                        palStatus = PalletStatus.PalletStatusIndex.Despatched
                        nextPackStatus = PackStatus.PackStatusIndex.CreditDeleted
                        ' Example: the credit holds 5 packs of the pallet and 2 are removed, so 5
                        ' > 2 and the pallet is partial; removing all 5 gives False.
                        isPartialPallet = CreditPalletPackCount > palletPackIds(palletId).Count
                    Case Else
                        ' Other credit types leave the pallet's facility and status unchanged.
                        targetFacilityId = palletRec.FacilityId
                        palStatus = palletRec.PalletStatusId
                        nextPackStatus = PackStatus.PackStatusIndex.CreditDeleted
                        isPartialPallet = CreditPalletPackCount > palletPackIds(palletId).Count
                End Select

                'create transPallet and assign to the TransHeader
                Dim transPalletRec As TransPallet = transHead.CreateTransPallet
                ' Both branches assign the same values.
                If credit.CreditTypeId = CreditType.CreditTypeIndex.StockReturn Then
                    transPalletRec.PalletId = palletId   'palletId
                    transPalletRec.LookupField = palletRec.LookupField
                Else
                    transPalletRec.PalletId = palletId   'palletId
                    transPalletRec.LookupField = palletRec.LookupField
                End If
                transPalletRec.FullPalletNumber = palletRec.FullPalletNumber

                transPalletRec.PalletStatusId = palStatus
                transPalletRec.FacilityId = targetFacilityId

                ' Assign credit note id in order not to use Adhoc properties. This hopefully will prevent transaction errors.
                transPalletRec.CreditNoteId = creditNoteId
                transPalletRec.CustomerId = credit.Order.CustomerId  'customerid
                transPalletRec.OrderId = credit.OrderId  'orderId
                ' set flag to true to create a new pallet id
                transPalletRec.PartialReturn = isPartialPallet
                ' Clearing the local variable only drops this reference; the record stays attached
                ' to transHead.
                transPalletRec = Nothing

                For Each childPack As Pack In childPallets
                    Dim transPackRec As TransPack = transHead.CreateTransPack

                    If credit.CreditTypeId = CreditType.CreditTypeIndex.StockReturn Then
                        If isPartialReturn Then
                            ' For a partial return, each pack is placed on the last pallet it was
                            ' despatched on. parentPalletId carries over between packs but is read
                            ' only when isPartialReturn is True.
                            parentPalletId = CInt(childPack.LastDespatchPalletForPack(CInt(childPack.ID)).ID)
                        End If
                        ' Set pallet id origianally used to despatch
                        transPackRec.PalletId = If(isPartialReturn, parentPalletId, palletId)
                    Else
                        ' Use existing pallet id
                        transPackRec.PalletId = palletId
                    End If

                    transPackRec.PackId = childPack.ID
                    transPackRec.LookupField = childPack.LookupField

                    transPackRec.PackStatusId = nextPackStatus
                    transPackRec.FacilityId = targetFacilityId

                    ' Assign credit note id in order not to use Adhoc properties. This hopefully will prevent transaction errors.
                    transPackRec.CreditNoteId = creditNoteId
                    transPackRec.CustomerId = credit.Order.CustomerId  'customerid
                    transPackRec.OrderId = credit.OrderId  'orderId
                    transPackRec = Nothing

                Next

            Next
            ' Create the transaction process object that will update the database records
            Dim transactionProcess As New TransactionManagerProcessObjects(mSysArgs, dbTransaction, transHead)

            ' Process the database records
            transManager.Process(transactionProcess)

            ' Commit the data updates to the database
            dbTransaction.Commit()
            ' Cleared after commit so that a failure in the later deletion steps does not call
            ' Rollback on a committed transaction.
            dbTransaction = Nothing

            ' Here the cache is committed after the database commit.
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()

            ' Delete Credit note when all packs are delted 
            Dim parentCredit As New CreditNote(mSysArgs)
            ' The pack count and the deletion run outside the committed transaction, through a
            ' CreditNote built from mSysArgs alone. A failure here returns Error even though the
            ' pack removal is already saved.
            If parentCredit.CreditNotePackCount(creditNoteId) = 0 Then
                ' With order-line despatching enabled, every credit note line is force-deleted
                ' before the note itself.
                If AppReg(mSysArgs).EnableOrderlineDespatching Then
                    parentCredit.OpenRecord(creditNoteId)
                    For Each Line As CreditNoteLine In parentCredit.CreditNoteLines
                        Line.EnforceDelete = True
                        Line.DeleteRecord(CInt(Line.ID))
                    Next
                End If

                Dim delResult As IMethodResult = parentCredit.DeleteRecord(creditNoteId)
                If delResult.Result <> IMethodResult.MethodResultStatus.Result Then Throw New ApplicationException("Error deleting Credit Note record " + delResult.ErrorMessage)
                delResult = Nothing
                ' This is the only place the ByRef flag is set.
                emptyCreditNote = True
            End If
            parentCredit = Nothing
            Return New MethodResult(IMethodResult.MethodResultStatus.Result)
        Catch ex As Exception
            If dbTransaction IsNot Nothing Then
                dbTransaction.Rollback()
            End If
            mSysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        Finally
            If dbConnection IsNot Nothing Then dbConnection.Close()
        End Try

    End Function

    ''' <summary>
    ''' Loads all pallet, pack and credit data with one call to GetPalletPackCreditData instead of
    ''' opening each record, then groups the rows by pallet. Partial stock-return undespatches move
    ''' the returned packs onto a new pallet made by CreatePartialReturnPallet, and that new
    ''' pallet's id is added to palletsToPrint. palletsToPrint must therefore be non-null when such
    ''' a return can occur.
    ''' </summary>
    Public Function ReturnPallets(palletPackIds As Dictionary(Of Integer, IEnumerable(Of Integer)), creditNoteId As Integer, transType As TransTypeIndex,
                                     ByRef errMsg As String, ByRef palletsToPrint As List(Of Integer)) As Boolean

        Dim targetFacilityId As Integer
        Dim palStatus As Integer
        Dim nextPackStatus As Integer
        Dim partialPallet As Integer



        Dim dbConnection As Common.DbConnection = Nothing
        Dim dbTransaction As Common.DbTransaction = Nothing

        Try

            dbConnection = mSysArgs.Db.CreateConnection
            dbConnection.Open()
            dbTransaction = dbConnection.BeginTransaction

            mSysArgs.ObjectEvents.CacheStart()

            'Create transaction manager and transaction header
            Dim transManager As New TransactionManager(mSysArgs, dbTransaction) With {.UseBulkMethods = AppReg(mSysArgs).UseBulkMethods}
            Dim transHead As TransHeader = transManager.CreateTransHeader(transType, "")

            Dim palletRec As New Pallet(mSysArgs, dbTransaction)
            Dim palletPackCreditData As DataTable = New CreditNote(mSysArgs, dbTransaction).GetPalletPackCreditData(palletPackIds, creditNoteId)
            ' With no rows there is no order or credit context to work from, so the whole call
            ' fails.
            If palletPackCreditData Is Nothing OrElse palletPackCreditData.Rows.Count = 0 Then
                errMsg = "Unable to fetch Credit Note data"
                Throw New ApplicationException(errMsg)
            End If

            ' For mixed-product despatches, each row's OrderLineId is replaced by the first order
            ' line found for that parent product and despatch. That lookup uses the instance's
            ' mDbTransaction.
            If palletPackCreditData.AsEnumerable.Any(Function(credit) credit.Nz("MixedProductDespatch", False)) Then
                For Each creditItem As System.Data.DataRow In palletPackCreditData.AsEnumerable.Where(Function(credit) credit.Nz("MixedProductDespatch", False))
                    Dim subProductFilter As New vw_DespatchSubProductQuantities.FilterArguments
                    subProductFilter.ParentProductId("=") = creditItem.NzInt("ProductId")
                    subProductFilter.DespatchId("=") = creditItem.NzInt("DespatchId")
                    Dim products As DataTable = New vw_DespatchSubProductQuantities(mSysArgs, mDbTransaction).ListAsDataTable(subProductFilter)
                    If products.Rows.Count = 0 Then
                        errMsg = "Unable to find original orderline for mixed product"
                        Throw New ApplicationException(errMsg)
                    End If
                    creditItem("OrderLineId") = products.Rows(0).NzInt("OrderLineId")
                Next
            End If


            ' Order, customer, despatch, credit facility and credit type are read from the first
            ' row only, so they apply to every pallet in the call.
            Dim orderType As Integer = palletPackCreditData.Rows(0).NzInt("OrderTypeID")
            Dim despatchId As Integer = palletPackCreditData.Rows(0).NzInt("DespatchId")
            Dim customerId As Integer = palletPackCreditData.Rows(0).NzInt("CustomerID")
            Dim orderId As Integer = palletPackCreditData.Rows(0).NzInt("OrderID")
            Dim CreditFacilityId As Integer = palletPackCreditData.Rows(0).NzInt("CreditFacility")
            Dim creditTypeId As Integer = palletPackCreditData.Rows(0).NzInt("CreditTypeID")

            ' Unlike the id-list overload, only Transfer orders are rejected here.
            If orderType = Global.DorleZa.BusinessObjects.OrderType.OrderTypeIndex.Transfer Then
                errMsg = "Unable to create credit note for a transfer"
                Throw New ApplicationException(errMsg)
            End If

            ' Each group holds one row per pack on the pallet, and the group's first row supplies
            ' the pallet fields.
            For Each pal As IGrouping(Of Integer, DataRow) In palletPackCreditData.AsEnumerable.GroupBy(Function(g) g.NzInt(FieldNames.PalletId))
                Dim palletId As Integer = pal(0).NzInt("PalletId")
                ' Only the ID is set, without OpenRecord, so that PackCount runs for this pallet.
                palletRec.ID = palletId
                Dim palTypeId As Integer = pal(0).NzInt("PalletTypeID")
                Dim palStatusId As Integer = pal(0).NzInt("PalletStatusID")
                Dim palletFacilityId As Integer = pal(0).NzInt("PalletFacility")
                Dim palletNumber As String = pal(0).NzStr(Pallet.DISPLAY_FIELDNAME)
                Dim fullPalNumber As String = pal(0).NzStr("FullPalletNumber")

                If transType = TransTypeIndex.CreditUnDespatch AndAlso palStatusId <> PalletStatus.PalletStatusIndex.Despatched Then
                    errMsg = "Unable to return Pallet that is not despatched"
                    Throw New ApplicationException(errMsg)
                End If

                ' A deferred query that yields Pack objects carrying only an ID; each enumeration
                ' builds new instances.
                Dim packs As IEnumerable(Of Pack) = (From r As DataRow In pal Select New Pack(mSysArgs, dbTransaction) With {.ID = r.NzInt(Pack.FieldNames.PackId)})
                Dim PalletPackCount As Integer = Convert.ToInt32(palletRec.PackCount(True))

                Dim isPartialPallet As Boolean = False
                Dim childPalletNo As String = String.Empty

                If creditTypeId = CreditType.CreditTypeIndex.StockReturn Then
                    ' check if we are returning some but not all pallet packs
                    isPartialPallet = (PalletPackCount > palletPackIds(palletId).Count)
                    Select Case transType
                        Case TransTypeIndex.CreditUnDespatch
                            targetFacilityId = CreditFacilityId
                            palStatus = PalletStatus.PalletStatusIndex.Returned
                            nextPackStatus = PackStatus.PackStatusIndex.CreditUnDespatch
                            ' The new pallet's number and id come back in childPalletNo and
                            ' partialPallet. The new id is then used for the TransPallet and every
                            ' TransPack of this group.
                            If isPartialPallet Then
                                If Not CreatePartialReturnPallet(childPalletNo, partialPallet, palletId, packs, despatchId, palTypeId, CreditFacilityId, errMsg, dbTransaction) Then
                                    Throw New ApplicationException(errMsg)
                                End If
                                palletsToPrint.Add(partialPallet)
                            End If
                        Case TransTypeIndex.CreditDespatch
                            targetFacilityId = -1
                            palStatus = PalletStatus.PalletStatusIndex.Despatched
                            nextPackStatus = PackStatus.PackStatusIndex.CreditDespatch
                    End Select
                Else
                    ' Creditype == Remove
                    targetFacilityId = palletFacilityId
                    palStatus = palStatusId
                    nextPackStatus = PackStatus.PackStatusIndex.CreditDeleted
                    ' removing existing pallets
                End If

                'create transPallet and assign to the TransHeader
                Dim transPalletRec As TransPallet = transHead.CreateTransPallet
                transPalletRec.PalletId = If(isPartialPallet, partialPallet, palletId)   'palletId
                ' A partial pallet's lookup takes nine characters from index 10 of childPalletNo,
                ' so that number must be at least 19 characters long.
                transPalletRec.LookupField = If(isPartialPallet, childPalletNo.Substring(10, 9).ToString, palletNumber)
                transPalletRec.FullPalletNumber = fullPalNumber

                transPalletRec.PalletStatusId = palStatus
                transPalletRec.FacilityId = targetFacilityId

                ' Assign credit note id in order not to use Adhoc properties. This hopefully will prevent transaction errors.
                transPalletRec.CreditNoteId = creditNoteId
                transPalletRec.CustomerId = customerId  'customerid
                transPalletRec.OrderId = orderId  'orderId
                ' set flag to true to create a new pallet id
                transPalletRec.PartialReturn = isPartialPallet
                ' CDate throws on a null date, which rolls back the whole return.
                transPalletRec.DespatchDate = CDate(pal.First().Item("MaxPalletDespatchDate"))


                For Each packDt As DataRow In pal
                    Dim transPackRec As TransPack = transHead.CreateTransPack
                    transPackRec.PackId = packDt.NzInt("PackId")
                    transPackRec.LookupField = packDt.NzStr("PackNumber")
                    ' All packs in the group follow their pallet, either onto the new partial
                    ' pallet or onto the original.
                    transPackRec.PalletId = If(isPartialPallet, partialPallet, palletId)   'palletId
                    transPackRec.PackStatusId = nextPackStatus
                    transPackRec.FacilityId = targetFacilityId

                    ' Assign credit note id in order not to use Adhoc properties. This hopefully will prevent transaction errors.
                    transPackRec.CreditNoteId = creditNoteId
                    transPackRec.CustomerId = customerId  'customerid
                    transPackRec.OrderId = orderId  'orderId

                    ' For mixed-product rows this is the order line substituted above rather than
                    ' the queried value.
                    transPackRec.DespatchOrderLineId = packDt.NzInt("OrderLineID")

                    transPackRec.CreditRate = packDt.NzDec("PricePerUnit")
                    ' GstApplicable and the pack despatch date are converted directly, so null
                    ' values in these columns fail the call.
                    transPackRec.GstApplicable = CBool(packDt("GstApplicable"))
                    transPackRec.DespatchDate = CDate(packDt("MaxPackDespatchDate"))
                Next

            Next
            ' Create the transaction process object that will update the database records
            Dim transactionProcess As New TransactionManagerProcessObjects(mSysArgs, dbTransaction, transHead)

            ' Process the database records
            transManager.Process(transactionProcess)

            ' on unreturn, delete the parent credit that was created with the original return
            If transType = TransTypeIndex.CreditDespatch Then

                ' A fresh CreditNote bound to the open transaction performs the delete, so a
                ' failure rolls back the processed records too.
                Dim delResult As IMethodResult = New CreditNote(mSysArgs, dbTransaction).DeleteRecord(creditNoteId)
                If delResult.Result <> IMethodResult.MethodResultStatus.Result Then Throw New ApplicationException("Error deleting Credit Note record " +
                                                                  delResult.ErrorMessage)
                delResult = Nothing

            End If

            ' Commit the data updates to the database
            dbTransaction.Commit()

            ' The cache is committed only after the database commit succeeds.
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()


            Return True

        Catch ex As Exception
            ' Rollback runs only if the transaction was started; CacheDrop then discards the
            ' cached object events.
            If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
            mSysArgs.ObjectEvents.CacheDrop()
            errMsg = ex.Message
            Return False
        Finally
            If dbConnection IsNot Nothing Then dbConnection.Close()
        End Try

    End Function

#End Region

End Class
