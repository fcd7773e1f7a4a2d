' Extends the Pallet business object with its row-backed properties and validation, a list query,
' pallet-type rework, market recalculation for the pallets of a batch or packrun QC lot, lookups
' of a pallet's source pallet and receipt, and automatic transfer of pallets to another facility
' through an order, despatch and allocation. Property values live in the shared mDataRow, and most
' operations load pallets with OpenRecord on a transaction taken from this instance or from the
' caller. Methods that take no transaction open their own connection, start the object-event
' cache, and then either commit and call CacheObjectTypeCommit or roll back and call CacheDrop.
' Methods given a transaction leave commit and rollback to the caller. Auto-transfer steps are
' written to a log file when the registry enables it.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Linq
Imports System.Reflection


Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region " Public properties"

#End Region


    Public Overrides Property ID() As Object
        Get
            ' A null PalletId column reads as 0, so callers can test for an unsaved record without
            ' handling DBNull.
            Return If(IsDBNull(mDataRow("PalletId")), 0, mDataRow("PalletId"))
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the column never holds a VB
            ' Nothing.
            If (value Is Nothing OrElse IsDBNull(value)) Then
                mDataRow("PalletId") = DBNull.Value
            Else
                mDataRow("PalletId") = value
            End If

        End Set
    End Property

     
    <DisplayName("Number")>
    <RadPropertyKey("[dbo].[Pallet]", "PalletNumber")>
    <StringLength(8)>
    <Required(ErrorMessage:="Number Is required")>
    Public Property LookupField() As String Implements IBulkTransactionClass.LookupField
        Get
            ' Reads the column named by DISPLAY_FIELDNAME, which ValidateRecord also uses as the
            ' field key for the missing-number error.
            Return CType(Me.mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(Value As String)
            ' Trims on the way in, so a value padded with spaces is stored without them and is
            ' checked against the 8-character StringLength limit in that form.
            Me.mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Read-only alias of LookupField; it has no setter of its own, so changes go through
    ''' LookupField.
    ''' </summary>
    Public ReadOnly Property PalletNumber() As String
        Get
            Return Me.LookupField
        End Get
    End Property


    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A null column is returned as Nothing rather than as an empty array.
            If (IsDBNull(mDataRow("ConcurTimeStamp"))) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

#Region " Public methods"

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Every check runs and adds its own entry, so the caller gets all missing fields at once;
        ' an empty list means the record passed.
        Dim result As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.LookupField) Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Number must be specified."))
        End If

        ' Each id check treats a value equal to Nothing or to 0 as not set.
        If Me.PalletStatusId = Nothing OrElse Me.PalletStatusId = 0 Then
            result.Add(New ValidateRecordResult("PalletStatusId", "Status must be specified."))
        End If
        If Me.PalletTypeId = Nothing OrElse Me.PalletTypeId = 0 Then
            result.Add(New ValidateRecordResult("PalletTypeId", "Type must be specified."))
        End If
        If Me.InwardsReceiptId = Nothing OrElse Me.InwardsReceiptId = 0 Then
            result.Add(New ValidateRecordResult("InwardsReceiptId", "Inwards Receipt must be specified."))
        End If
        If Me.TippedPackrunId = Nothing OrElse Me.TippedPackrunId = 0 Then
            result.Add(New ValidateRecordResult("TippedPackrunId", "Tipped Packrun must be specified."))
        End If
        If Me.FacilityId = Nothing OrElse Me.FacilityId = 0 Then
            result.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        End If
        ' Text fields count as missing when they are Nothing or empty.
        If String.IsNullOrEmpty(Me.FullPalletNumber) Then
            result.Add(New ValidateRecordResult("FullPalletNumber", "Full Number must be specified."))
        End If
        If Me.ProductId = Nothing OrElse Me.ProductId = 0 Then
            result.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        End If
        If Me.SourcePalletId = Nothing OrElse Me.SourcePalletId = 0 Then
            result.Add(New ValidateRecordResult("SourcePalletId", "Source must be specified."))
        End If
        If Me.HarvestEventId = Nothing OrElse Me.HarvestEventId = 0 Then
            result.Add(New ValidateRecordResult("HarvestEventId", "Harvest Event must be specified."))
        End If
        If Me.StorageTypeId = Nothing OrElse Me.StorageTypeId = 0 Then
            result.Add(New ValidateRecordResult("StorageTypeId", "Storage Type must be specified."))
        End If

        Return result
    End Function


    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sSelect As String
        Dim sOrderBy As String
        Dim sWhere As String
        Dim sJoins As String

        ' Desktop and mobile clients hand the whole query to the provider; only other client types
        ' build SQL here.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DesktopApplication, ISystemArguments.ClientTypeIndex.MobileApplication
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument
                    ' Only an empty optional argument is supported; under VB string comparison a
                    ' Nothing argument also falls into this case.
                    Case ""

                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sJoins = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument Not supported.")

                End Select

                ' The WHERE clause is built from the filter arguments and then combined with the
                ' fixed select and order-by text into one command run on this instance's
                ' transaction.
                sWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using objCmd As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sJoins)
                    Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, objCmd)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' Changes every listed pallet to palletTypeId in one transaction: it checks each pallet,
    ''' records a rework transaction line for it, processes the transaction, then adjusts packaging
    ''' inventory. The first pallet that fails any check stops the whole call, and nothing is
    ''' processed. Failures come back as an Exception result whose message starts "Error reworking
    ''' pallet:".
    ''' </summary>
    Public Function ReworkPallet(palletIds As List(Of Integer), palletTypeId As Integer, Optional tran As DbTransaction = Nothing) As IMethodResult

        Dim palletList As New List(Of Pallet)
        Dim conn As DbConnection = Nothing

        ' When no transaction is passed, this method owns the connection, transaction and
        ' object-event cache and commits or rolls them back itself; otherwise the caller must roll
        ' back on an Exception result.
        Dim commitAtEnd = (tran Is Nothing)

        Dim validStatusIds As New List(Of Integer)
        Dim errorMessage = "Pallet must be instore or in transit to be reworked"
        ' The allowed statuses depend on the session setting: only Packed when pallets are created
        ' packed, otherwise Instore or InTransit.
        If Application.SessionCache.PalletsCreatedInPackedStatus Then
            validStatusIds.Add(PalletStatus.PalletStatusIndex.Packed)
            errorMessage = "Pallet must be in a packed status to be reworked"
        Else
            validStatusIds.Add(PalletStatus.PalletStatusIndex.Instore)
            validStatusIds.Add(PalletStatus.PalletStatusIndex.InTransit)
        End If

        Try

            If commitAtEnd Then
                conn = Me.mSysArgs.Db.CreateConnection
                conn.Open()
                tran = conn.BeginTransaction
            End If

            If commitAtEnd Then
                Me.mSysArgs.ObjectEvents.CacheStart()
            End If

            Dim transManager As New TransactionManager(Me.mSysArgs, tran)
            Dim transHead As TransHeader = transManager.CreateTransHeader(DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.PalletsRework, "")

            For Each palletId In palletIds
                ' Each pallet is loaded on the same transaction, so its reads see earlier
                ' uncommitted work in this call.
                Dim currPallet As New Pallet(Me.mSysArgs, tran)
                Dim mRes As IMethodResult = currPallet.OpenRecord(palletId)
                If mRes.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(mRes.ErrorMessage)
                Else
                    mRes = Nothing
                End If

                If Not validStatusIds.Contains(currPallet.PalletStatusId) Then
                    Throw New ApplicationException(errorMessage)
                End If

                ' Any hold type stops the rework, because Undefined is passed as the hold type to
                ' test.
                If currPallet.IsOnHold(PalletIndicatorType.HoldTypes.Undefined) Then
                    Throw New ApplicationException(String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", currPallet.LookupField))
                End If

                Dim productIds As List(Of Integer) = currPallet.ListPackProductIds

                ' The check is skipped for a pallet with no pack products.
                If productIds.Count > 0 Then

                    Dim pt2p As New ProductToPalletType(Me.mSysArgs, tran)
                    Dim fa As New ProductToPalletType.FilterArguments
                    fa.PalletTypeId("=") = palletTypeId
                    fa.AddParameter("[dbo].[ProductToPalletType]", "ProductId",
                                DbType.Int32,
                                productIds, "=")

                    ' Every pack product must have a mapping to the new pallet type. For example,
                    ' products 10 and 12 with only a 10-to-palletTypeId row gives a count of 1
                    ' against 2, so the rework is refused.
                    If pt2p.RecordCount(fa) <> productIds.Count Then
                        Throw New ApplicationException("No Product to Pallet type match. Please select another Pallet Type or create a new Product to Pallet Type to Match")
                    End If
                End If

                ' Lines are only collected in the loop; the manager processes them after every
                ' pallet has passed its checks.
                Dim transActions = transHead.CreateTransPallet
                ' The opened pallets are kept for the packaging inventory adjustment after
                ' processing.
                palletList.Add(currPallet)
                transActions.AddNew()
                transActions.PalletId = palletId
                transActions.LookupField = currPallet.LookupField
                transActions.PalletStatusId = currPallet.PalletStatusId
                transActions.PalletTypeId = palletTypeId
                transActions.FacilityId = currPallet.FacilityId
                transActions.FullPalletNumber = currPallet.FullPalletNumber
                ' MarketId is set to -1 on every rework line.
                transActions.MarketId = -1
            Next

            Dim args = New TransactionManagerProcessObjects(Me.mSysArgs, tran, transHead)
            transManager.Process(args)

            'Adjust Packaging Inventory
            Dim packInvRes As IMethodResult = PackagingInventoryAdjustmentHelper.PalletTypeReworkAdjustment(Me.mSysArgs, palletList, palletTypeId, tran, Nothing)
            If packInvRes.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(packInvRes.ErrorMessage)
            Else
                packInvRes = Nothing
            End If

            If commitAtEnd Then
                tran.Commit()
                ' Closed before the cache commit; Finally closes it again, which is harmless for a
                ' connection already closed.
                conn.Close()
                Me.mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As ArgumentException
            If tran IsNot Nothing Then
                If commitAtEnd Then
                    tran.Rollback()
                    Me.mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception,
                            String.Format("Error reworking pallet: {0}", ex.Message))
        Catch ex As Exception
            If tran IsNot Nothing Then
                If commitAtEnd Then
                    tran.Rollback()
                    Me.mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception,
                                    String.Format("Error reworking pallet: {0}", ex.Message))
        Finally
            ' Only a connection this method opened is closed here.
            If conn IsNot Nothing Then
                If commitAtEnd Then
                    conn.Close()
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' Recalculates markets for each distinct pallet in the batch whose status is Instore or
    ''' Packed. This instance is reused for each pallet, so afterwards it holds the last pallet
    ''' processed; the first failing open or calculation is returned at once and later pallets are
    ''' left unprocessed.
    ''' </summary>
    Public Function UpdatePalletMarketsByBatch(batchId As Integer) As IMethodResult

        Dim validStatusIds As New List(Of Integer)
        validStatusIds.Add(PalletStatus.PalletStatusIndex.Instore)
        validStatusIds.Add(PalletStatus.PalletStatusIndex.Packed)

        ' The view is queried without a transaction, while the recalculation uses this instance's
        ' own transaction.
        Dim palletList = New vw_PalletListByBatch(Me.mSysArgs, Nothing)
        Dim fa = New vw_PalletListByBatch.FilterArguments()
        fa.PalletStatusIds("=") = validStatusIds
        fa.BatchId("=") = batchId

        ' Distinct removes repeats, since the view can return a pallet once per matching row.
        Dim palletIds = palletList.ListAsDataTable(fa).
            AsEnumerable().Select(Function(dr) dr.NzInt("PalletId")).Distinct()

        For Each palletId As Integer In palletIds
            Dim openRes = Me.OpenRecord(palletId)
            If (openRes.Result <> IMethodResult.MethodResultStatus.Success) Then
                Return openRes
            End If

            Dim pMarketRes = Me.CalculatePalletMarkets(Me.mSysArgs, Me.mDbTransaction)
            If pMarketRes.Result <> IMethodResult.MethodResultStatus.Success Then
                Return pMarketRes
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function


    ''' <summary>
    ''' Same work as UpdatePalletMarketsByBatch but for a packrun QC lot, with both the lookup and
    ''' the recalculation run on the caller's transaction.
    ''' </summary>
    Public Function UpdatePalletMarketsByPackrunQcLot(
        packrunQcLotId As Integer, tran As DbTransaction) As IMethodResult

        Dim validStatusIds As New List(Of Integer)
        validStatusIds.Add(PalletStatus.PalletStatusIndex.Instore)
        validStatusIds.Add(PalletStatus.PalletStatusIndex.Packed)

        Dim palletList = New vw_PalletListByPackrunQcLot(Me.mSysArgs, tran)
        Dim fa = New vw_PalletListByPackrunQcLot.FilterArguments()
        fa.PalletStatusIds("=") = validStatusIds
        fa.PackrunQcLotId("=") = packrunQcLotId

        Dim palletIds = palletList.ListAsDataTable(fa).
            AsEnumerable().Select(Function(dr) dr.NzInt("PalletId")).Distinct()

        ' The instance's own transaction is swapped for the caller's during the loop and put back
        ' in Finally, which also runs on the early returns.
        Dim prevTran As DbTransaction = Me.mDbTransaction
        Me.SetDbTransaction(tran)
        Try
            For Each palletId As Integer In palletIds
                Dim openRes = Me.OpenRecord(palletId)
                If (openRes.Result <> IMethodResult.MethodResultStatus.Success) Then
                    Return openRes
                End If

                Dim pMarketRes = Me.CalculatePalletMarkets(Me.mSysArgs, tran)
                If pMarketRes.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return pMarketRes
                End If
            Next
        Finally
            Me.SetDbTransaction(prevTran)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

#End Region

#Region "Shared functions"

    ''' <summary>
    ''' Follows SourcePalletId links back to the first pallet in the chain. For example, pallet 30
    ''' with source 20, and pallet 20 with source 0, returns 20. A pallet whose SourcePalletId is
    ''' not above 0 returns its own id, and any pallet in the chain that cannot be opened throws.
    ''' </summary>
    Public Shared Function GetOriginalSourcePallet(ByVal SysArgs As ISystemArguments, ByVal palletId As Integer,
                                                   ByVal trans As DbTransaction) As Integer
        Dim pal As New Pallet(SysArgs, trans)
        Dim search As IMethodResult = pal.OpenRecord(palletId)

        If search.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException("Unable to open Pallet record with ID: " & palletId.ToString)
        End If

        If (pal.SourcePalletId > 0) Then
            Return GetOriginalSourcePallet(SysArgs, pal.SourcePalletId, trans)
        Else
            Return palletId
        End If
    End Function

    ''' <summary>
    ''' Returns the receipt id of the pallet's first non-deleted inwards receipt pallet, looked up
    ''' as at the current time, or -1 when the pallet has none.
    ''' </summary>
    Public Shared Function GetOriginalReceipt(
                        ByVal SysArgs As ISystemArguments,
                        ByVal palletId As Integer,
                        ByVal dbTrans As DbTransaction) As Integer

        Dim inwardsReceipts As Generic.List(Of InwardsReceiptPallet)

        Dim irp As New InwardsReceiptPallet(SysArgs, dbTrans)
        inwardsReceipts = irp.ListAsInwardsReceiptPalletsByPalletId(palletId, Now)

        If inwardsReceipts.Count = 0 Then
            Return -1
        End If

        ' Picks the first receipt pallet that is not deleted. First throws
        ' InvalidOperationException if every receipt pallet for the pallet is deleted.
        Dim irpUsed As InwardsReceiptPallet = (From receiptPallet As InwardsReceiptPallet In inwardsReceipts
                                                Where receiptPallet.RecordIsDeleted = False).First

        Return irpUsed.InwardsReceiptId

    End Function

    ''' <summary>
    ''' Throws unless this pallet is Instore and all of its packs come from at most one packrun.
    ''' </summary>
    Public Sub CheckForReturnDespatch()
        If Me.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then

            Throw New ApplicationException(
            "Failed to load packrun, not all pallets are instore")

        End If

        ' Groups the packs by packrun, so the group count is the number of distinct packruns; a
        ' pallet with no packs gives 0 and passes.
        Dim q = Me.Packs.Select(Function(x) x.PackJob.PackrunId).GroupBy(Function(y) y)

        If q.Count > 1 Then

            Throw New ApplicationException(
            "One or more pallets have packs from multiple packruns. Ensure packs " & _
            "on all pallets are from the same packrun")

        End If

    End Sub

#End Region

#Region " Logging"

    ''' <summary>
    ''' Read from the registry once per instance and cached, so later changes to the setting are not
    ''' seen by this object.
    ''' </summary>
    Private ReadOnly Property Log As Boolean
        Get
            If Not _loggingEnabledCached Then
                _loggingEnabled = Registry.AppReg(Me.mSysArgs, Me.mDbTransaction).EnableAutoTransferLogging
                _loggingEnabledCached = True
            End If
            Return _loggingEnabled
        End Get
    End Property

    Private ReadOnly Property LogPath As String
        Get
            ' Only a non-empty path stays cached; if the registry returns an empty path it is read
            ' again on each access.
            If _loggingPath = String.Empty Then
                _loggingPath = Registry.AppReg(Me.mSysArgs, mDbTransaction).AutoTransferLogFilePath
            End If
            Return _loggingPath
        End Get
    End Property

    ''' <summary>
    ''' Writes one line to AutoTransferLogFile under LogPath when logging is enabled. For example,
    ''' message "AllocatePallet", success True and method "TransferToDestinationFacility" produce "S
    ''' TransferToDestinationFacility AllocatePallet" plus a line break, passed through
    ''' PrependMessageWithTimestamp. A write failure goes to LogError instead, so logging never
    ''' stops a transfer.
    ''' </summary>
    Private Sub LogAutoTransferMessage(message As String, success As Boolean, method As String)
        Try
            If Log Then
                Me.mSysArgs.LogErrorToFile(LogPath & "\AutoTransferLogFile", True,
                PrependMessageWithTimestamp(String.Join(" ", {If(success, "S", "F"), method, message, vbCrLf})))
            End If
        Catch ex As Exception
            Me.mSysArgs.LogError("Could not write to auto transfer log filepath:" & ex.Message)
        End Try
    End Sub


#End Region

#Region " Despatch to new facility"

    ''' <summary>
    ''' Moves the pallets to another facility on the caller's transaction. It opens an auto-transfer
    ''' order and despatch from the first pallet, adds order lines per product on each pallet,
    ''' validates and allocates every pallet, dispatches them, and can then set them to InTransit.
    ''' Commit and rollback are left to the caller. errMsg carries the detail of any failure.
    ''' </summary>
    Public Function TransferToDestinationFacility(
                ByRef errMsg As String,
                receiptTypeId As Integer,
                sourceFacilityId As Integer,
                destinationFacilityId As Integer,
                destinationFacilityCode As String,
                trans As DbTransaction,
                pallets As IEnumerable(Of Pallet),
                Optional deviceName As String = "") As IMethodResult

        ' Dispatch mode and the transit flag are read once from the registry on the caller's
        ' transaction.
        Dim regWrap = Registry.AppReg(Me.mSysArgs, trans)
        Dim dispatchMode = regWrap.DispatchMode
        Dim useTransitStatus = regWrap.UseTransitStatus

        Try

            Dim validator As IOrderPalletValidator = OrderPalletValidatorFactory.GetOrderPalletValidatorInstance(Me.mSysArgs)

            Dim transferOrder = New Order(Me.mSysArgs, trans)
            Dim transferDespatch = New Despatch(Me.mSysArgs, trans)
            Dim transferOrderLine = New OrderLine(Me.mSysArgs, trans)

            ' pallets must hold at least one pallet; First throws on an empty sequence, and the
            ' Catch turns that into an Exception result.
            Dim errRes = transferOrder.OpenAutoTransferOrder(pallets.First, receiptTypeId, destinationFacilityCode, destinationFacilityId, errMsg)
            LogAutoTransferMessage("OpenAutoTransferOrder", errRes.Result = IMethodResult.MethodResultStatus.Success, MethodBase.GetCurrentMethod.Name)
            If errRes.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(errMsg)
            End If

            errRes = transferDespatch.OpenAutoTransferDespatch(transferOrder, pallets.First, errMsg)
            LogAutoTransferMessage("OpenAutoTransferDespatch", errRes.Result = IMethodResult.MethodResultStatus.Success, MethodBase.GetCurrentMethod.Name)
            If errRes.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(errMsg)
            End If

            For Each currentPallet As Pallet In pallets

                currentPallet.SetDbTransaction(trans)

                ' The per-pallet facility and status check runs only when receiptTypeId is 1 and
                ' UseTransitStatus is on.
                If receiptTypeId = 1 AndAlso useTransitStatus Then


                    errRes = ValidatePalletForAutoTransfer(receiptTypeId, sourceFacilityId, destinationFacilityCode, errMsg, currentPallet)
                    LogAutoTransferMessage(currentPallet.LookupField & " ValidatePalletForAutoTransfer (Facility)",
                        errRes.Result = IMethodResult.MethodResultStatus.Success, MethodBase.GetCurrentMethod.Name)
                    If errRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException(errMsg)
                    End If

                End If

                ' One order line is opened per product on the pallet, with that product's packs as
                ' the group.
                Dim ProductIdGroups = currentPallet.Packs.GroupBy(Function(x) x.ProductId)
                For Each g In ProductIdGroups
                    errRes = transferOrderLine.OpenAutoTransferOrderLine(transferDespatch, transferOrder, g, errMsg)

                    LogAutoTransferMessage(currentPallet.LookupField & " OpenAutoTransferOrderLine ProductId: " & g(0).ProductId,
                        errRes.Result = IMethodResult.MethodResultStatus.Success, MethodBase.GetCurrentMethod.Name)

                    If errRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException(errMsg)
                    End If

                Next


            Next

            ' The validator must be initialised with the new order and despatch before any pallet
            ' is validated or allocated against them.
            validator.Init(New OrderAllocationOptions(SysArgs, trans, CInt(transferOrder.ID), CInt(transferDespatch.ID), OrderAllocationMode.ManuallyCreated))

            For Each currentPallet As Pallet In pallets
                Dim success As Boolean = validator.IsPalletValidForDespatch(CInt(currentPallet.ID), errMsg, False)
                LogAutoTransferMessage(currentPallet.LookupField & " IsPalletValidForDespatch",
                                success, MethodBase.GetCurrentMethod.Name)
                If Not success Then
                    ' Validation and allocation failures return Abort, while failures in the other
                    ' steps return Exception.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Abort,
                    "Could not despatch pallet. " & errMsg)
                End If
                success = validator.AllocatePallet(CInt(currentPallet.ID))
                LogAutoTransferMessage(currentPallet.LookupField & " AllocatePallet",
                                success, MethodBase.GetCurrentMethod.Name)
                If Not success Then
                    errMsg = "Could not allocate pallet " & currentPallet.LookupField & ". " & errMsg
                    Return New MethodResult(IMethodResult.MethodResultStatus.Abort, errMsg)
                End If
            Next

            Me.loggingDispatch = True

            ' All pallet ids go to DispatchPallets as one call under the
            ' AutoPalletTransferDespatch transaction type, with the validator that allocated them.
            Dim success2 As Boolean = DispatchPallets(errMsg,
                pallets.Select(Function(p) CInt(p.ID)),
                CInt(transferDespatch.ID), DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.AutoPalletTransferDespatch,
                1, False, validator, trans, False, True, Nothing, False, deviceName)

            LogAutoTransferMessage("DispatchPallets " & errMsg, success2, MethodBase.GetCurrentMethod.Name)

            If Not success2 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Exception, errMsg)
            Else
                ' When transit status is on, each pallet is reloaded before its status changes, so
                ' the save works on the record as it stands after dispatch.
                If useTransitStatus Then
                    For Each currentPallet As Pallet In pallets
                        With currentPallet
                            .OpenRecord(CInt(currentPallet.ID))
                            .PalletStatusId = PalletStatus.PalletStatusIndex.InTransit
                            errRes = .SaveRecord()
                            LogAutoTransferMessage(currentPallet.LookupField & " In Transit Status Update",
                                errRes.Result = IMethodResult.MethodResultStatus.Success, MethodBase.GetCurrentMethod.Name)
                            If errRes.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return New MethodResult(IMethodResult.MethodResultStatus.Exception, errRes.ErrorMessage)
                            End If
                        End With
                    Next
                End If
            End If

            Me.loggingDispatch = False

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            ' Any exception, including the ApplicationExceptions thrown above with errMsg, becomes
            ' an Exception result; no rollback happens here.
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Runs the transfer in its own connection and transaction. Any non-success result from the
    ''' inner call is raised as an exception, so the transaction is rolled back, the cache dropped
    ''' and errMsg set to the message.
    ''' </summary>
    Public Function TransferToDestinationFacility(ByRef errMsg As String,
                                                  receiptTypeId As Integer,
                                                  sourceFacilityId As Integer,
                                                  destinationFacilityId As Integer,
                                                  destinationFacilityCode As String,
                                                  pallets As IEnumerable(Of Pallet)) As IMethodResult

        ' The cache is started inside the Try, before the inner call, so CacheDrop in the Catch
        ' covers everything this call adds.
        Using conn As DbConnection = Me.mSysArgs.Db.CreateConnection
            conn.Open()
            Using trans As DbTransaction = conn.BeginTransaction
                Try
                    Me.mSysArgs.ObjectEvents.CacheStart()
                    Dim transManRes = TransferToDestinationFacility(errMsg,
                                                                    receiptTypeId,
                                                                    sourceFacilityId,
                                                                    destinationFacilityId,
                                                                    destinationFacilityCode,
                                                                    trans, pallets, "")
                    If transManRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        ' Abort results are turned into an exception too, so a failed validation
                        ' also rolls back the order and despatch already created.
                        Throw New Exception(transManRes.ErrorMessage)
                    End If

                    trans.Commit()
                    Me.mSysArgs.ObjectEvents.CacheObjectTypeCommit()

                Catch ex As Exception
                    Me.mSysArgs.ObjectEvents.CacheDrop()
                    If trans IsNot Nothing Then
                        trans.Rollback()
                    End If
                    errMsg = ex.Message
                    Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
                End Try

            End Using
        End Using

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Runs every check and does not stop at the first failure, so errMsg holds the message of the
    ''' last failing check. For example, a pallet in another facility that is also not Instore ends
    ''' with the Instore message. The result is Abort if any check failed and Success otherwise.
    ''' </summary>
    Private Function ValidatePalletForAutoTransfer(receiptTypeId As Integer,
                                                   sourceFacilityId As Integer,
                                                   destinationFacilityCode As String,
                                                   ByRef errMsg As String, ByVal pal As Pallet) As IMethodResult
        Dim res = New MethodResult(IMethodResult.MethodResultStatus.Success)

        ' The facility match is only required for receipts of the FromFacility type.
        If receiptTypeId = InwardsReceiptType.InwardsReceiptTypeIndex.FromFacility Then
            If pal.FacilityId <> sourceFacilityId Then
                errMsg = "The source facility of the Inwards Receipt does not match the Pallet's facility."
                res = New MethodResult(IMethodResult.MethodResultStatus.Abort)
            End If
        End If

        If pal.PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
            errMsg = "The selected pallet does not have a status of Instore."
            res = New MethodResult(IMethodResult.MethodResultStatus.Abort)
        End If

        ' Compares facility codes rather than ids, so the destination is matched by
        ' destinationFacilityCode.
        If pal.Facility.FacilityCode = destinationFacilityCode Then
            errMsg = "The selected pallet is already in the chosen destination facility"
            res = New MethodResult(IMethodResult.MethodResultStatus.Abort)
        End If

        Return res

    End Function

#End Region

End Class
