' Extends Pallet with pallet-line recalculation, moving a pack onto a pallet, unpalletising one or
' many packs, a receipt-pallet packaging adjustment, a market check and part-allocated dispatch.
' The write methods share one pattern: when given a transaction they work inside it and leave
' commit or rollback to the caller. When not given one, they open a connection and begin their own
' transaction, and most also start the object-event cache; they commit on success, roll back and
' drop the cache on failure, and close the connection in Finally. Unpalletising builds one
' transaction header holding one TransPack per pack and hands it to TransactionManager.Process. It
' can then apply a packaging adjustment in that same transaction. Failures mostly come back as an
' IMethodResult or as False with a ByRef message, rather than as thrown exceptions.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Linq
Imports System.Threading.Tasks
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Sends every id in one table-valued parameter to sp_BulkUpdatePalletLines, using the class's
    ''' DbTransaction rather than a passed one. With no transaction it opens a plain connection
    ''' without a transaction, so the procedure's changes stand on their own. The connection is cast
    ''' to SqlConnection, so only the SQL Server provider works here. Errors are shown through
    ''' ShowErr and returned as a failed MethodResult.
    ''' </summary>
    Public Function RecalculatePalletLines(ByVal palletIds As List(Of Integer)) As IMethodResult
        Dim myConnection As Common.DbConnection
        If DbTransaction Is Nothing Then
            myConnection = SysArgs.Db.CreateConnection()
            myConnection.Open()
        Else
            myConnection = DbTransaction.Connection
        End If

        Try

            Dim sqlCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand("sp_BulkUpdatePalletLines", CType(myConnection, SqlClient.SqlConnection))
            ' 600 seconds, far above the default, because one call may touch the lines of many
            ' pallets.
            sqlCommand.CommandTimeout = 600 '10 minutes

            ' A SqlCommand run on a connection that has a pending local transaction must name that
            ' transaction, or SqlClient refuses to execute it.
            If Not DbTransaction Is Nothing Then
                sqlCommand.Transaction = CType(DbTransaction, SqlClient.SqlTransaction)
            End If

            Dim palletIdsParameter As SqlClient.SqlParameter = sqlCommand.Parameters.Add("@PalletIds", SqlDbType.Structured)
            'Fill data table.
            Dim dataTable As New DataTable
            ' This single integer column is the row layout sent for @PalletIds, so it has to match
            ' the table type the procedure declares.
            dataTable.AddColumn(Of Integer)("PalletId", -1)
            ' Each id becomes one row, and duplicates are sent as they are. An empty list sends an
            ' empty table. A Nothing list throws here and is caught below, becoming a failed
            ' result.
            palletIds.ForEach(Sub(currentPalletId) dataTable.Rows.Add(currentPalletId))
            palletIdsParameter.Value = dataTable

            sqlCommand.CommandType = CommandType.StoredProcedure
            sqlCommand.ExecuteNonQuery()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Return New MethodResult(ex)
        Finally
            ' Only the connection opened above is closed; a shared transaction's connection stays
            ' open for its owner.
            If DbTransaction Is Nothing Then
                myConnection.Close()
            End If
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Single-pallet form that runs sp_UpdatePalletLines through an EXEC text command inside the
    ''' passed transaction, which may be Nothing. Unlike the bulk form, it returns errors without
    ''' showing them.
    ''' </summary>
    Public Function RecalculatePalletLines(palletId As Integer, trans As Common.DbTransaction) As IMethodResult
        Const sql As String = " EXEC sp_UpdatePalletLines @PalletId"

        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim q As Common.DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(q, "PalletId", DbType.Int32, palletId)
            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, trans, q)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Synchronous wrapper over the async write-off recalculation. Task.Run starts the async method
    ''' on a thread-pool thread with no captured synchronization context, so blocking on GetResult
    ''' cannot deadlock against a UI or request context. GetAwaiter().GetResult rethrows the
    ''' original exception rather than an AggregateException.
    ''' </summary>
    Public Function RecalculateWriteOffPalletLines(palletId As Integer, trans As Common.DbTransaction) As IMethodResult
        Return Task.Run(Function() As Task(Of IMethodResult)
                            Return RecalculateWriteOffPalletLinesAsync(palletId, trans)
                        End Function).GetAwaiter().GetResult()
    End Function

    ''' <summary>
    ''' Resolves the pack and pallet, refuses a pack already on the target pallet, then moves it as
    ''' a one-item list through MovePacksToPallet. A False from that call is turned into an
    ''' exception so that the shared rollback path handles it.
    ''' </summary>
    Public Function MovePackToPallet(nPalletNumber As String,
      nPackNumber As String,
      ByRef errmsg As String,
      Optional myDbTransaction As Common.DbTransaction = Nothing,
      Optional deviceName As String = "",
      Optional isPartTip As Boolean = False,
      Optional packagingMaterialTransType As DorleZaConstants.TransTypeIndex = DorleZaConstants.TransTypeIndex.TransferToNewPallet,
      Optional overridePackedStatusValidation As Boolean = True,
      Optional overrideFacilityValidation As Boolean = False,
      Optional overrideFullStatusValidation As Boolean = False,
      Optional skipQuantityValidation As Boolean = False) As IMethodResult

        ' Both lookups run before any own transaction exists, so without a caller transaction they
        ' read outside the transaction that later does the move.
        Dim packToMove As New Pack(mSysArgs, myDbTransaction)

        Dim newPallet As New Pallet(mSysArgs, myDbTransaction)
        Dim result As IMethodResult

        Dim nPackNumbers As New List(Of String)

        With packToMove

            result = .OpenRecordByPackNumber(nPackNumber)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                errmsg = "Could not find pack record"
                Return result
            End If

            result = newPallet.OpenRecordByPalletNumber(nPalletNumber)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                errmsg = "Could not find pallet record"
                Return result
            End If

            ' The double negative means the pack's PalletId equals the target's ID. For example, a
            ' pack on pallet 42 moved to a number that resolves to ID 42 returns NoAction and
            ' writes nothing.
            If Not .PalletId <> newPallet.ID Then
                errmsg = "Pack is already on the pallet."
                Return New MethodResult(IMethodResult.MethodResultStatus.NoAction, errmsg)
            End If

            nPackNumbers.Add(nPackNumber)

        End With

        Dim myConnection As Common.DbConnection = Nothing
        ' Captured before the parameter is overwritten below, so it keeps recording whether this
        ' call owns the transaction.
        Dim hasOwnTrans As Boolean = (myDbTransaction Is Nothing)

        Try

            If hasOwnTrans Then
                mSysArgs.ObjectEvents.CacheStart()
                myConnection = mSysArgs.Db.CreateConnection()
                myConnection.Open()
                myDbTransaction = myConnection.BeginTransaction
            End If

            If Not MovePacksToPallet(nPalletNumber, nPackNumbers,
                             errmsg, myDbTransaction, Nothing, , isPartTip, packagingMaterialTransType,
                             overridePackedStatusValidation:=overridePackedStatusValidation, overrideFacilityValidation:=overrideFacilityValidation, overrideFullStatusValidation:=overrideFullStatusValidation, skipQuantityValidation:=skipQuantityValidation) Then Throw New Exception(errmsg)

            If hasOwnTrans Then
                myDbTransaction.Commit()
                ' Cleared after commit so that, if the cache commit then throws, the catch sees
                ' Nothing and does not try to roll back a committed transaction.
                myDbTransaction = Nothing
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch xUs As ArgumentException
            If Not myDbTransaction Is Nothing Then
                If hasOwnTrans Then myDbTransaction.Rollback()
            End If
            If hasOwnTrans Then mSysArgs.ObjectEvents.CacheDrop()
            errmsg = xUs.Message
            Return New MethodResult(xUs)
        Catch ex As Exception
            If Not myDbTransaction Is Nothing Then
                If hasOwnTrans Then myDbTransaction.Rollback()
            End If
            If hasOwnTrans Then mSysArgs.ObjectEvents.CacheDrop()
            errmsg = ex.Message
            Return New MethodResult(ex)
        Finally
            ' A caller's connection is left open; only the one created here is closed.
            If Not myConnection Is Nothing Then

                If hasOwnTrans Then myConnection.Close()
            End If

        End Try

    End Function


    ''' <summary>
    ''' Changes the pallet type's packaging-material stock by one BalFwd unit at the pallet's
    ''' facility, but only when packaging usage is on in the registry and the pallet is empty. For
    ''' example, unpalletising=True with emptyPallet=True gives -1, and unpalletising=False gives
    ''' +1. Every other case returns Success without touching the database.
    ''' </summary>
    Public Function ReceiptPalletInventoryAdjustment(pallet As Pallet,
                                                 unpalletising As Boolean,
                                                 emptyPallet As Boolean,
                                                 trans As Common.DbTransaction) As IMethodResult
        Dim myConnection As Common.DbConnection = Nothing
        Try
            Dim appReg = Registry.AppReg(mSysArgs, trans)

            If appReg.UsePackagingUsage = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If Not emptyPallet Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' isTran is True when no transaction was passed; in that case this method opens and
            ' commits its own.
            Dim isTran As Boolean = (trans Is Nothing)
            Dim usedInventory As IMethodResult
            Dim adjustAmount As Decimal = 1
            Dim transTypeId As DorleZaConstants.TransTypeIndex
            Dim nSD As String = ""

            If isTran Then
                myConnection = SysArgs.Db.CreateConnection()
                myConnection.Open()
                trans = myConnection.BeginTransaction
            End If

            If unpalletising Then
                adjustAmount = -1
            End If

            'waiting costs
            transTypeId = DorleZaConstants.TransTypeIndex.TransferToNewPallet

            ' Runs inside trans, either the caller's or the one created above, so the adjustment
            ' commits or rolls back with the surrounding work.
            usedInventory = PackagingInventoryAdjustmentHelper.AdjustPackagingMaterialInventory(mSysArgs, PackagingInventoryAdjustmentHelper.AdjustmentType.BalFwd, adjustAmount, pallet.FacilityId, transTypeId, False, trans, nSD, pallet.PalletType.PackagingMaterialId, Nothing, -1, "", -1)

            If usedInventory.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(usedInventory.ErrorMessage)
            End If

            If isTran Then
                trans.Commit()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch xUR As Exception
            ' Any failure, including a failed adjustment turned into an exception above, is
            ' reported as DbError with the exception's message.
            Return New MethodResult(IMethodResult.MethodResultStatus.DbError, xUR.Message)
        Finally
            If Not myConnection Is Nothing Then
                myConnection.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Unpalletises one pack by id and returns True, or False with errmsg set. Checks run in this
    ''' order: open the pack, the completed-packrun rule, open the pallet, the status rules and then
    ''' the hold rule. Only after all of them pass is a one-pack transaction header built and
    ''' processed.
    ''' </summary>
    Public Function UnPalletisePack(ByVal nPalletId As Integer,
                                    ByVal nPackId As Integer,
                                    ByRef errmsg As String,
                                    checkRunCompleted As Boolean,
                                    Optional myDbTransaction As Common.DbTransaction = Nothing,
                                    Optional deviceName As String = "",
                                    Optional transferForReceiptPallet As Boolean = False,
                                    Optional packagingMaterialTransType As DorleZaConstants.TransTypeIndex = DorleZaConstants.TransTypeIndex.TransferToNewPallet,
                                    Optional overridePackedStatusValidation As Boolean = True,
                                    Optional overrideInstoreStatusValidation As Boolean = False) As Boolean
        '' 20110106 : Added extra checks
        ''               checkRunCompleted: If this is true:
        ''                     unpalletise is not allowed if Registry.AppReg.PreventPalletisationOnCompletedPackruns and packJob.Packrun.. is IsCompleted (2)
        ''

        Dim callerOwnsTrans As Boolean
        Dim myConnection As Common.DbConnection = Nothing
        Dim result As IMethodResult
        Dim transHead As TransHeader
        Dim lstRecs As New List(Of Pack)
        Dim burst As Boolean = False
        ' Records whether an outer caller already started the cache, so this call only starts,
        ' commits or drops a cache it started itself.
        Dim oldSystemTransactionCache As Boolean = mSysArgs.ObjectEvents.IsCacheStarted

        Try
            'do not refresh cache if it was already started
            If Not oldSystemTransactionCache Then
                mSysArgs.ObjectEvents.CacheStart()
            End If

            ' callerOwnsTrans stays False when the connection and transaction are created here,
            ' which routes commit and rollback to this method.
            If Not myDbTransaction Is Nothing Then
                callerOwnsTrans = True
            Else
                myConnection = mSysArgs.Db.CreateConnection()
                myConnection.Open()
                myDbTransaction = myConnection.BeginTransaction
            End If

            Dim packToUnpalletise As Pack = New Pack(mSysArgs, myDbTransaction)
            result = packToUnpalletise.OpenRecord(nPackId)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                errmsg = "Could not find pack record where Id = " & nPackId & ". " & result.ErrorMessage
                Throw New Exception(errmsg)
            End If

            If checkRunCompleted Then
                ' The empty Then means the check is skipped when the registry flag is off. With it
                ' on, a pack whose packrun is Completed stops the unpalletise.
                If Not Registry.AppReg(mSysArgs).PreventPalletisationOnCompletedPackruns Then
                Else
                    If packToUnpalletise.PackJob.Packrun.PackrunStatusId = PackrunStatus.PackrunStatusIndex.Completed Then
                        ' Completed.
                        errmsg = "Packrun is completed and pack cannot be unpalletised. Re-open packrun first"
                        Throw New Exception(errmsg)
                    End If
                End If
            End If

            Dim palletRec As New Pallet(mSysArgs, myDbTransaction)
            result = palletRec.OpenRecord(nPalletId)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                errmsg = String.Format("Error opening pallet record: {0}", result.ErrorMessage)
                Throw New Exception(errmsg)
            End If

            ' The session flag picks the rule set. In packed mode both pack and pallet must be
            ' Packed unless overridden. Otherwise only the pallet's status is checked, and it must
            ' be InStore or PartDispatch.
            If Application.SessionCache.PalletsCreatedInPackedStatus Then
                If Not overridePackedStatusValidation Then
                    If packToUnpalletise.PackStatusId <> DorleZaConstants.PackStatusType.Packed Then
                        Throw New ApplicationException("Pack must be in packed status to be unpalletised")
                    End If

                    If palletRec.PalletStatusId <> DorleZaConstants.PalletStatusType.Packed Then
                        Throw New ApplicationException("Pallet must be in packed status to be unpalletised")
                    End If
                End If
            ElseIf Not overrideInstoreStatusValidation Then
                ' And evaluates both sides, which is harmless here. A PartDispatch pallet passes,
                ' while a Packed pallet fails.
                If palletRec.PalletStatusId <> DorleZaConstants.PalletStatusType.InStore And
                                palletRec.PalletStatusId <> DorleZaConstants.PalletStatusType.PartDispatch Then
                    Throw New ApplicationException("Pallet is not instore")
                End If
            End If

            ' 20171026141853 20171123144105
            ' If a pallet is on hold then you cannot unpalletise from it
            If palletRec.IsOnHold(PalletIndicatorType.HoldTypes.Undefined) Then
                ' A pallet on hold still allows unpalletising unless one of its indicators has a
                ' type with HoldWriteOff; the first such indicator ends the search.
                Dim isValid As Boolean = True
                For Each rec As PalletToPalletIndicator In palletRec.PalletToPalletIndicators
                    If rec.PalletIndicator.PalletIndicatorType.HoldWriteOff Then
                        isValid = False

                        Exit For
                    End If
                Next
                If Not isValid Then
                    Throw New ApplicationException(String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", palletRec.LookupField))

                End If
            End If

            lstRecs.Add(packToUnpalletise)

            Dim packTran As New TransactionManager(mSysArgs, myDbTransaction)
            transHead = packTran.CreateTransHeader(DorleZaConstants.TransTypeIndex.UnPalletisePack, deviceName)

            Dim transPack As TransPack = transHead.CreateTransPack

            ' Read before Process changes the pallet, so True means this pack is the pallet's only
            ' pack and removing it empties the pallet. That value drives both LastPackRemoved and
            ' the emptyPallet argument of the packaging adjustment.
            burst = (palletRec.Packs.Count = 1)
            transPack.PackId = packToUnpalletise.ID
            transPack.LookupField = packToUnpalletise.LookupField
            transPack.PlantingId = packToUnpalletise.PlantingId
            transPack.PackrunId = packToUnpalletise.PackJob.PackrunId
            transPack.PackedOnDate = packToUnpalletise.PackedOnDate
            transPack.BestBeforeDate = packToUnpalletise.BestBeforeDate
            transPack.ProductId = packToUnpalletise.ProductId
            transPack.PalletId = nPalletId
            transPack.PackStatusId = packToUnpalletise.PackStatusId
            transPack.PackedOrderLineId = packToUnpalletise.PackedOrderLineId

            '20111231 ensure the new field is populated
            transPack.PackJobId = packToUnpalletise.PackJobId
            '20120206 Add Facility to the transPack
            transPack.FacilityId = packToUnpalletise.FacilityId
            transPack.DisplayUntilDate = packToUnpalletise.DisplayUntilDate
            transPack.PickRateId = packToUnpalletise.PickRateId
            transPack.LastPackRemoved = burst
            'waiting costs
            transPack.PackagingTransTypeId = CInt(packagingMaterialTransType)

            ' Process does the actual unpalletise writes for the header, using the same
            ' transaction as the checks above.
            Dim processObj As New TransactionManagerProcessObjects(mSysArgs, myDbTransaction, transHead)

            packTran.Process(processObj)

            If transferForReceiptPallet Then
                ' Passing myDbTransaction makes the adjustment join this transaction instead of
                ' committing on its own. It is only called for receipt-pallet transfers.
                result = ReceiptPalletInventoryAdjustment(palletRec, True, burst, myDbTransaction)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errmsg = String.Format("Error updating inventory: {0}", result.ErrorMessage)
                    Throw New Exception(errmsg)
                End If
            End If

            If Not callerOwnsTrans Then
                myDbTransaction.Commit()
                ' Cleared after commit so that a failure in the cache commit cannot lead to a
                ' rollback of a committed transaction.
                myDbTransaction = Nothing
                If Not oldSystemTransactionCache Then
                    mSysArgs.ObjectEvents.CacheObjectTypeCommit()
                End If
            End If

            Return True

        Catch xUs As ArgumentException
            ' With a caller's transaction nothing is rolled back here; the caller gets False and
            ' errmsg and must undo the work itself.
            If Not callerOwnsTrans Then
                If Not myDbTransaction Is Nothing Then
                    myDbTransaction.Rollback()
                End If
                If Not oldSystemTransactionCache Then
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            errmsg = xUs.Message
            Return False
        Catch ex As Exception
            If Not callerOwnsTrans Then
                If Not myDbTransaction Is Nothing Then
                    myDbTransaction.Rollback()
                End If
                If Not oldSystemTransactionCache Then
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            errmsg = ex.Message
            Return False
        Finally
            If Not myConnection Is Nothing Then
                myConnection.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Unpalletises several packs from one pallet under one transaction header, adding one
    ''' TransPack per pack, and processes them together. Any hold fails the call unless
    ''' skipIndicatorValidation is set, which is stricter than the single-pack form.
    ''' overridePackedStatusValidation defaults to False here but to True in the single-pack form.
    ''' </summary>
    Public Function UnPalletisePacks(ByVal nPalletId As Integer, ByVal nPacks As IEnumerable(Of Pack), ByRef errmsg As String, checkRunCompleted As Boolean, Optional myDbTransaction As Common.DbTransaction = Nothing, Optional deviceName As String = "", Optional transferForReceiptPallet As Boolean = False, Optional packagingMaterialTransType As DorleZaConstants.TransTypeIndex = DorleZaConstants.TransTypeIndex.TransferToNewPallet, Optional overridePackedStatusValidation As Boolean = False, Optional overrideInstoreStatusValidation As Boolean = False, Optional isPartDispatch As Boolean = False, Optional skipIndicatorValidation As Boolean = False) As Boolean
        '' 20110106 : Added extra checks
        ''               checkRunCompleted: If this is true:
        ''                     unpalletise is not allowed if Registry.AppReg.PreventPalletisationOnCompletedPackruns and packJob.Packrun.. is IsCompleted (2)
        ''
        Dim callerOwnsTrans As Boolean
        Dim myConnection As Common.DbConnection = Nothing
        Dim result As IMethodResult
        Dim tranMgr As TransactionManager
        Dim transPackRemoved As Boolean
        Dim transHead As TransHeader
        Dim lstRecs As New List(Of Pack)

        Try

            If Not myDbTransaction Is Nothing Then
                callerOwnsTrans = True
            Else
                ' The cache is started whenever this call owns the transaction, with no check for
                ' an already started cache.
                mSysArgs.ObjectEvents.CacheStart()
                myConnection = mSysArgs.Db.CreateConnection()
                myConnection.Open()
                myDbTransaction = myConnection.BeginTransaction
            End If

            tranMgr = New TransactionManager(mSysArgs, myDbTransaction)
            transHead = tranMgr.CreateTransHeader(DorleZaConstants.TransTypeIndex.UnPalletisePack, deviceName)

            Dim palletRec As Pallet = New Pallet(mSysArgs, myDbTransaction)
            result = palletRec.OpenRecord(nPalletId)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                errmsg = String.Format("Error opening pallet record: {0}", result.ErrorMessage)
                Throw New Exception(errmsg)
            End If

            If palletRec.IsOnHold(PalletIndicatorType.HoldTypes.Undefined) AndAlso Not skipIndicatorValidation Then
                Throw New ApplicationException(String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", palletRec.LookupField))
            End If

            ' One-based position of the current pack, compared with the pallet's pack count to
            ' spot the pack that empties it.
            Dim transCount As Integer = 1

            For Each packToUnpalletise As Pack In nPacks

                If checkRunCompleted Then
                    ' The registry is read again for each pack, inside the active transaction.
                    If Not Registry.AppReg(mSysArgs, myDbTransaction).PreventPalletisationOnCompletedPackruns Then
                    Else
                        If packToUnpalletise.PackJob.Packrun.PackrunStatusId = PackrunStatus.PackrunStatusIndex.Completed Then
                            ' Completed.
                            errmsg = "Packrun is completed and pack cannot be unpalletised. Re-open packrun first"
                            Throw New Exception(errmsg)
                        End If
                    End If
                End If

                ' In packed mode pack and pallet must both be Packed. Otherwise the pack must be
                ' Instore and the pallet InStore, with isPartDispatch waiving only the pallet
                ' check.
                If Application.SessionCache.PalletsCreatedInPackedStatus Then
                    If Not overridePackedStatusValidation Then
                        If packToUnpalletise.PackStatusId <> DorleZaConstants.PackStatusType.Packed Then
                            Throw New ApplicationException("Pack must be in packed status to be reassigned")
                        End If
                        If palletRec.PalletStatusId <> DorleZaConstants.PalletStatusType.Packed Then
                            Throw New ApplicationException("Pallet must be in packed status to be unpalletised")
                        End If
                    End If
                Else
                    If Not overrideInstoreStatusValidation Then
                        If packToUnpalletise.PackStatusId <> DorleZaConstants.PackStatusType.Instore Then
                            Throw New ApplicationException("Pack must be in instore status to be reassigned")
                        End If
                        If palletRec.PalletStatusId <> DorleZaConstants.PalletStatusType.InStore AndAlso Not isPartDispatch Then
                            Throw New ApplicationException("Pallet must be in instore status to be unpalletised")
                        End If
                    End If
                End If

                lstRecs.Add(packToUnpalletise)

                Dim transPack As TransPack = transHead.CreateTransPack

                ' The pallet is not reloaded in the loop, so this compares a fixed count with the
                ' position. For example, with 3 packs on the pallet and all 3 passed, the flags
                ' are False, False, True. With only 2 passed, no pack is flagged.
                transPackRemoved = (palletRec.PackCount(False) = transCount)

                transPack.PackId = packToUnpalletise.ID
                transPack.LookupField = packToUnpalletise.LookupField
                transPack.PlantingId = packToUnpalletise.PlantingId
                transPack.PackrunId = packToUnpalletise.PackJob.PackrunId
                transPack.PackedOnDate = packToUnpalletise.PackedOnDate
                transPack.BestBeforeDate = packToUnpalletise.BestBeforeDate
                transPack.ProductId = packToUnpalletise.ProductId
                transPack.PalletId = nPalletId
                transPack.PackStatusId = packToUnpalletise.PackStatusId
                transPack.PackedOrderLineId = packToUnpalletise.PackedOrderLineId

                '20111231 ensure the new field is populated
                transPack.PackJobId = packToUnpalletise.PackJobId
                '20120206 Add Facility to the transPack
                transPack.FacilityId = packToUnpalletise.FacilityId
                transPack.DisplayUntilDate = packToUnpalletise.DisplayUntilDate
                transPack.PickRateId = packToUnpalletise.PickRateId
                transPack.LastPackRemoved = transPackRemoved

                'waiting costs
                transPack.PackagingTransTypeId = CInt(packagingMaterialTransType)

                transCount = transCount + 1

            Next

            ' All TransPacks are processed in one call, so a failure here rolls back every pack
            ' together when the transaction is owned.
            Dim processObj As New TransactionManagerProcessObjects(mSysArgs, myDbTransaction, transHead)
            tranMgr.Process(processObj)

            If transferForReceiptPallet Then
                ' transPackRemoved still holds the last pack's flag, so the pallet counts as
                ' emptied only when the final pack completed it. With an empty nPacks it stays
                ' False.
                result = ReceiptPalletInventoryAdjustment(palletRec, True, transPackRemoved, myDbTransaction)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errmsg = String.Format("Error updating inventory: {0}", result.ErrorMessage)
                    Throw New Exception(errmsg)
                End If
            End If

            If Not callerOwnsTrans Then
                myDbTransaction.Commit()
                myDbTransaction = Nothing
                ' Unlike the single-pack form, the cache commit here is unconditional, matching
                ' the unconditional CacheStart above.
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return True

        Catch xUs As ArgumentException
            ' Rollback and cache drop happen only for an own transaction, and both handlers return
            ' False with the exception's message.
            If Not callerOwnsTrans Then
                If Not myDbTransaction Is Nothing Then
                    myDbTransaction.Rollback()
                End If
                mSysArgs.ObjectEvents.CacheDrop()
            End If
            errmsg = xUs.Message
            Return False
        Catch ex As Exception
            If Not callerOwnsTrans Then
                If Not myDbTransaction Is Nothing Then
                    myDbTransaction.Rollback()
                End If
                mSysArgs.ObjectEvents.CacheDrop()
            End If
            errmsg = ex.Message
            Return False
        Finally
            If Not myConnection Is Nothing Then
                myConnection.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Loads the pallet's markets as at the current time and applies the list check below.
    ''' </summary>
    Public Function PalletValidForMarket(orderMarketId As Integer) As IMethodResult

        Dim palletMarkets As List(Of PalletMarket) =
                    New PalletMarket(mSysArgs).ListAsPalletMarketsByPalletId(ID, Now())

        Return PalletValidForMarket(palletMarkets, orderMarketId)
    End Function

    ''' <summary>
    ''' Returns NoAction when the order's market is among the pallet's markets not marked Stock, and
    ''' Success otherwise. For example, with markets {3 Stock, 5 other}, order market 5 gives
    ''' NoAction and 3 gives Success; an empty list gives Success.
    ''' </summary>
    Public Function PalletValidForMarket(palletMarkets As List(Of PalletMarket), orderMarketId As Integer) As IMethodResult

        If (From pm As PalletMarket In palletMarkets
                    Where pm.UserDefined <> DorleZaConstants.MarketUserDefined.Stock
                    Select pm.MarketId).ToList().Contains(orderMarketId) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoAction)
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Dispatches one part-allocated pallet inside the caller's transaction, without owning or
    ''' committing one. The validator is set up for full-pallet allocation in part dispatch, with
    ''' the despatch id passed in. A failed pre-dispatch validation throws instead of returning a
    ''' result.
    ''' </summary>
    Public Function DispatchPartAllocatedPallet(despatchId As Integer, orderId As Integer, palletId As Integer, packIds As List(Of Integer), transTypeId As DorleZaConstants.TransTypeIndex, processPalletDispatch As Boolean, tran As Common.DbTransaction) As IMethodResult
        Dim errm As String = String.Empty
        Dim writeErrorToOrderPallet As Boolean = True
        Dim orderValidator As IOrderPalletValidator = OrderPalletValidatorFactory.GetOrderPalletValidatorInstance(mSysArgs)
        'Using new OrderAllocationOptions to pass the Despatch.Id so the lines can be added into TransactionLineCache properly later on in the code.
        orderValidator.Init(New OrderAllocationOptions(SysArgs, tran, orderId, despatchId, OrderAllocationMode.FullPalletAllocationForPartDispatch))

        ' Validation only happens when the pallet dispatch is processed and the trans type is
        ' SellSold; every other combination skips straight to allocation.
        If processPalletDispatch AndAlso transTypeId = DorleZaConstants.TransTypeIndex.SellSold AndAlso Not orderValidator.IsPalletValidForDespatch(palletId, errm, False) Then
            Throw New Exception(errm)
        End If

        ' Allocation runs whether or not validation ran, so the validator carries this pallet into
        ' the DispatchPallets call below.
        orderValidator.AllocatePallet(palletId)

        'for a single pallet a 'full' dispatch may occur (if the highlighted pallet is the last pallet or only pallet) 
        'or a 'partial' pallet dispatch (if the highlighted pallet comes from a multi pallet part allocation
        'if this is the last pallet then the indicator should be added to all dispatch pallets in the order regardless if they are in the selection or not
        'for example a sell option may be to transfer part pallet tagged p1 to existing pallet p2, in this instance pallet p1 is dispatched
        'Updated the list from re-querying the database to use the selected packs instead.

        If Not DispatchPallets(errm, {palletId}, despatchId, transTypeId, 0, False,
                               orderValidator, tran,
                               False, processPalletDispatch, packIds,
                               writeErrorToOrderPallet, "") Then
            ' A DispatchPallets failure is returned as DbError carrying its message.
            Return New MethodResult(IMethodResult.MethodResultStatus.DbError, errm)
        End If

        Dim success = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Return success

    End Function

End Class
