' Creates and deletes pallets by filling a transaction header with a pallet record and handing it
' to a TransactionManager, which applies the change. Creation checks the facility and its packer.
' When no pallet number is supplied, it takes the next number from the packer's counter in a
' separate, retried transaction before the pallet transaction starts. Deletion checks the pallet's
' status and unpalletises its packs in the same transaction. Each method commits, rolls back and
' closes a connection only when it opened that transaction itself, and it pairs CacheStart with
' either CacheObjectTypeCommit or CacheDrop.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces

Partial Public Class Pallet
    Inherits Torvovia.Core.BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Returns True and sets nPalletId and usedPalletNumber on success. On any failure it returns
    ''' False with the reason in errmsg. A pallet number is generated only when palletNumber is left
    ''' at its default.
    ''' </summary>
    Public Function CreateNewPallet(nPalletTypeID As Integer, ByRef errmsg As String, ByRef nPalletId As Integer, Optional palletStatus As PalletStatus.PalletStatusIndex = PalletStatus.PalletStatusIndex.Instore, Optional receiptId As Integer = -1, Optional MyDbTransaction As DbTransaction = Nothing, Optional facilityId As Integer = -1, Optional deviceName As String = "", Optional palletNumber As String = "", Optional ByRef usedPalletNumber As String = "", Optional alternatePalletNumber As String = "", Optional sourcePalletId As Integer = -1, Optional externalPalletNumber As String = "", Optional isUnReturn As Boolean = False) As Boolean
        Dim numberSaved As Boolean = False
        Dim transManager As TransactionManager
        Dim header As TransHeader
        Dim newPalletNumber As String = String.Empty
        Dim generateNumber As Boolean = (palletNumber = String.Empty)
        Dim methodResult As IMethodResult
        Dim conn As DbConnection = Nothing
        ' When the caller passes a transaction, this method only adds work to it: the caller must
        ' commit, and the cache is then neither committed nor dropped on success.
        Dim ownTransaction As Boolean = (MyDbTransaction Is Nothing)
        Dim numberConn As DbConnection = Nothing
        ' attempt starts at 1 and is increased after every pass, so the loop runs at most 100
        ' times before giving up.
        Dim maxAttempts As Integer = 100
        Dim attempt As Integer = 1
        Try
            Dim facilityObj As New Facility(mSysArgs)
            Dim processObjects As TransactionManagerProcessObjects
            With facilityObj
                ' A facilityId of -1 falls back to the user's default facility, which is why the
                ' failure message below mentions it.
                If facilityId = -1 Then
                    facilityId = Registry.UserReg(mSysArgs).UserDefaultFacilityId
                End If
                methodResult = .OpenRecord(facilityId)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    errmsg = methodResult.ErrorMessage & ". Likely that user has not set a Default Facility"
                    Return False
                End If
                ' The facility's packer supplies both the numbering counter and the packing code,
                ' so creation stops here without one.
                If .PackerId <= 0 Then
                    errmsg = String.Format("Cannot create pallet: Packer not set for facility {0}", .FacilityDescription)
                    Return False
                End If
            End With
            mSysArgs.ObjectEvents.CacheStart()
            If generateNumber Then
                ' The number is committed on its own connection, so it stays used even if the
                ' pallet transaction later fails or rolls back.
                numberConn = mSysArgs.Db.CreateConnection()
                numberConn.Open()
                ' RepeatableRead keeps the counter row locked until commit, so a concurrent writer
                ' fails here and the loop retries instead of both writers getting the same number.
                Dim numberTran As DbTransaction = numberConn.BeginTransaction(IsolationLevel.RepeatableRead)
                Dim codeLength As Integer = 2
                Dim palletNumberLength As Integer = 9
                Dim appReg As AppRegistryWraper = Registry.AppReg(mSysArgs, numberTran)
                codeLength = appReg.PackingCodeLength
                palletNumberLength = appReg.PalletNumberLength
                ' The loop ends in one of three ways: the number is saved, Exit While on overflow,
                ' or the attempt limit throws.
                While Not numberSaved
                    Try
                        Dim packerObj As New Packer(mSysArgs, numberTran)
                        If packerObj.OpenRecord(facilityObj.PackerId).Result <> IMethodResult.MethodResultStatus.Success Then
                            numberTran.Rollback()
                            ' Throwing sends control to the inner Catch, so a packer that cannot
                            ' be opened is retried like a conflict.
                            Throw New Exception()
                        End If
                        Dim nextNumber As Integer = packerObj.NextUniquePalletNumber
                        Dim packingCode As String = packerObj.PackerPackingCode
                        ' Example: code "AB" and next number 1234567 give 2+7=9, which is allowed
                        ' at length 9. The number 12345678 gives 10, so numbering stops with
                        ' errmsg set.
                        If nextNumber.ToString().Length + packingCode.Length > palletNumberLength Then
                            errmsg = "Exceeded the maximum number of pallets allowed by current palletnumber length and packer code settings"
                            Exit While
                        End If
                        Dim zeros As String = String.Empty
                        ' The padding width is the configured total length minus the configured
                        ' code length, for example 9-2 gives 7 zeros.
                        For index As Integer = 0 To palletNumberLength - codeLength - 1
                            zeros &= "0"
                        Next
                        ' The custom format "0000000" zero-pads the counter, so code "AB" and 42
                        ' give "AB0000042".
                        newPalletNumber = String.Format("{0}{1:" & zeros & "}", packingCode, nextNumber)
                        ' The counter is advanced and saved in the same transaction that read it,
                        ' so the read and the increment commit together.
                        packerObj.NextUniquePalletNumber = nextNumber + 1
                        If packerObj.SaveRecord().Result <> IMethodResult.MethodResultStatus.Success Then
                            numberTran.Rollback()
                            Throw New Exception()
                        End If
                        numberTran.Commit()
                        numberSaved = True
                    Catch ex As Exception
                        Try
                            numberTran.Rollback()
                        Catch
                        End Try
                        Threading.Thread.Sleep(500)
                        numberTran = numberConn.BeginTransaction(IsolationLevel.RepeatableRead)
                    End Try
                    attempt += 1
                    If attempt > maxAttempts Then
                        ' This goes to the outer Catch, which turns it into errmsg and a False
                        ' result.
                        Throw New ApplicationException("Unable to retrieve and Write")
                    End If
                End While
                numberConn.Close()
                ' Only the overflow exit reaches this point unsaved, and rethrowing carries its
                ' errmsg to the outer handler.
                If Not numberSaved Then
                    Throw New Exception(errmsg)
                End If
                palletNumber = newPalletNumber
            End If
            If ownTransaction Then
                conn = mSysArgs.Db.CreateConnection()
                conn.Open()
                MyDbTransaction = conn.BeginTransaction()
            End If
            ' The registry setting decides whether the manager assigns a default location to the
            ' new pallet.
            transManager = New TransactionManager(mSysArgs, MyDbTransaction) With {.SetDefaultLocation = Registry.AppReg(mSysArgs, MyDbTransaction).AutoLocatePalletOnCreation}
            header = transManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.CreatePallet, deviceName)
            With header.CreateTransPallet()
                Try
                    ' If the full number cannot be calculated, the bare pallet number is stored
                    ' instead, so creation does not fail on it.
                    .FullPalletNumber = CalculatePalletNumber(palletNumber, MyDbTransaction)
                Catch ex As Exception
                    .FullPalletNumber = palletNumber
                End Try
                .LookupField = palletNumber
                .PalletTypeId = nPalletTypeID
                .DespatchId = -1
                .InwardsReceiptId = receiptId
                ' Pallets created for an un-return are not tied to any facility.
                .FacilityId = If(isUnReturn, -1, facilityId)
                .TippedPackrunId = -1
                .AllowMixedMaterial = Registry.AppReg(mSysArgs).AllowMixedMaterialPalletsByDefault
                .MixedMaterial = False
                .PalletStatusId = CInt(palletStatus)
                .LocationRoomId = facilityObj.LocationRoomId
                .AlternatePalletNumber = alternatePalletNumber
                .ExternalPalletNumber = externalPalletNumber
                .SourcePalletId = sourcePalletId
            End With
            processObjects = New TransactionManagerProcessObjects(mSysArgs, MyDbTransaction, header)
            transManager.Process(processObjects)
            ' The new pallet's ID is only known after Process has written it.
            nPalletId = CInt(processObjects.Pallet.ID)
            If ownTransaction Then
                MyDbTransaction.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            usedPalletNumber = palletNumber
            Return True
        Catch ex As Exception
            ' A transaction supplied by the caller is left for the caller to roll back, but the
            ' cache is dropped in either case.
            If MyDbTransaction IsNot Nothing Then
                If ownTransaction Then
                    MyDbTransaction.Rollback()
                End If
            End If
            mSysArgs.ObjectEvents.CacheDrop()
            errmsg = ex.Message
            Return False
        Finally
            ' Closing here also covers exceptions thrown from inside the numbering loop, which
            ' skip the earlier Close.
            If numberConn IsNot Nothing Then
                numberConn.Close()
            End If
            ' The pallet connection is closed here only when it was opened here.
            If conn IsNot Nothing Then
                If ownTransaction Then
                    conn.Close()
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' Packs are deleted before the pallet. The pallet deletion then runs with its own transaction
    ''' and without deleting packs, so any pack still listed on the pallet is unpalletised.
    ''' </summary>
    Public Function DeletePalletAndPacks(nPalletID As Integer, ByRef errmsg As String) As Boolean
        Dim palletObj As New Pallet(mSysArgs)
        Dim packObj As New Pack(mSysArgs)
        ' Packs are listed as at the current time.
        Dim packsTable As DataTable = packObj.ListAsDataTableByPalletId(nPalletID, Now)
        If packsTable.Rows.Count > 0 AndAlso Not packObj.DeletePacks(packsTable, errmsg, -1) Then
            Return False
        ElseIf Not palletObj.DeletePallet(nPalletID, errmsg, False, Nothing) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' With bDeletePacks True, packs are not unpalletised before the pallet record is marked
    ''' deleted. The tran parameter follows the same ownership rule as CreateNewPallet.
    ''' </summary>
    Public Function DeletePallet(nPalletID As Integer, ByRef errmsg As String, Optional bDeletePacks As Boolean = False, Optional tran As DbTransaction = Nothing) As Boolean
        Dim methodResult As IMethodResult
        Dim transManager As TransactionManager
        Dim header As TransHeader
        Dim transPalletObj As TransPallet
        Dim palletObj As Pallet
        Dim conn As DbConnection = Nothing
        Dim ownTransaction As Boolean = (tran Is Nothing)
        Try
            If ownTransaction Then
                ' The cache session is started only for an owned transaction, matching the commit
                ' and drop below.
                mSysArgs.ObjectEvents.CacheStart()
                conn = mSysArgs.Db.CreateConnection()
                conn.Open()
                tran = conn.BeginTransaction()
            End If
            transManager = New TransactionManager(mSysArgs, tran)
            header = transManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.DeletePallet, "")
            transPalletObj = header.CreateTransPallet()
            palletObj = New Pallet(mSysArgs, tran)
            Dim processObjects As TransactionManagerProcessObjects
            With palletObj
                methodResult = .OpenRecord(nPalletID)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    errmsg = methodResult.ErrorMessage
                    Throw New Exception(String.Concat("Could not open Pallet where Id = ", nPalletID, ". ", errmsg))
                End If
                ' The required status depends on the session setting: Packed when pallets are
                ' created in packed status, otherwise Instore.
                If Application.SessionCache.PalletsCreatedInPackedStatus Then
                    If .PalletStatusId <> PalletStatus.PalletStatusIndex.Packed Then
                        Throw New Exception("Can not delete a pallet that is not in packed status.")
                    End If
                ElseIf .PalletStatusId <> PalletStatus.PalletStatusIndex.Instore Then
                    Throw New Exception("Can not delete a pallet that is not instore.")
                End If
                For Each packItem As Pack In palletObj.Packs
                    ' Each pack is unpalletised inside the same transaction, so one failure rolls
                    ' back every earlier unpalletising when this method owns the transaction.
                    If Not bDeletePacks AndAlso Not palletObj.UnPalletisePack(CInt(palletObj.ID), CInt(packItem.ID), errmsg, True, tran, "", False, DorleZaConstants.TransTypeIndex.UnPalletisePack, True, False) Then
                        Throw New Exception(String.Format("Failed to unpalletise Pack {0} - {1}", packItem.LookupField, errmsg))
                    End If
                Next
                ' The trans pallet copies the existing pallet's identity so that Process applies
                ' the deletion to that record.
                transPalletObj.PalletId = nPalletID
                transPalletObj.LookupField = palletObj.LookupField
                transPalletObj.PalletTypeId = palletObj.PalletTypeId
                ' The transaction pallet is recorded with status Deleted.
                transPalletObj.PalletStatusId = PalletStatus.PalletStatusIndex.Deleted
                transPalletObj.DespatchId = -1
                transPalletObj.InwardsReceiptId = -1
                transPalletObj.FullPalletNumber = palletObj.FullPalletNumber
            End With
            processObjects = New TransactionManagerProcessObjects(mSysArgs, tran, header)
            transManager.Process(processObjects)
            If ownTransaction Then
                tran.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As ArgumentException
            If tran IsNot Nothing Then
                If ownTransaction Then
                    tran.Rollback()
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            errmsg = ex.Message
            Return False
        Catch ex As Exception
            If tran IsNot Nothing Then
                If ownTransaction Then
                    tran.Rollback()
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            errmsg = ex.Message
            Return False
        Finally
            ' The connection exists only when this method opened it, so a caller's connection is
            ' never closed here.
            If conn IsNot Nothing Then
                If ownTransaction Then
                    conn.Close()
                End If
            End If
        End Try
    End Function

End Class
