' Applies the InwardsTrans or TransPallet children of a transaction header to bins, bin lines and
' pallets, changing their status for deletion, receipt, unreceipt, tip, untip and pallet
' amendment. Each top-level Process_ method rejects a header with no children, saves the header,
' copies its ID onto every child, then passes each child in order to a helper. The helper opens
' the affected record through the shared processObjects instances, changes its status and saves
' it. Ordinary failures return False with errmsg set and stop the loop at the first one, but most
' failures to open a record throw instead. Tip paths also queue the packrun for stored-cost
' processing.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class TransactionManager

#Region "Bin Deletion Methods"

    ''' <summary>
    ''' Saves the amended TransPallet as given. Any result other than Correct throws with the save
    ''' error, so whenever the method returns, it returns True.
    ''' </summary>
    Private Function Process_TransPallet_BinAmendment(ByVal processObject As TransactionManagerProcessObjects,
                                                      ByVal MyTransPallet As TransPallet) As Boolean
        Dim errmsg As String = String.Empty
        Dim methodresult As IMethodResult
        methodresult = MyTransPallet.SaveRecord
        If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = methodresult.ErrorMessage
            Throw New Exception("Process_TransPallet_BinAmendment : " & errmsg)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Bin deletion entry point: validates the header, saves it, stamps its ID on every
    ''' InwardsTrans, then deletes each one's bin line in order. The first helper failure returns
    ''' False with that helper's errmsg, and records saved for earlier InwardsTrans are not undone
    ''' here.
    ''' </summary>
    Private Function Process_BinDeletion(ByVal processObjects As TransactionManagerProcessObjects,
                                         ByRef errmsg As String)
        Dim transhead As TransHeader
        Dim methodResult As IMethodResult
        transhead = processObjects.TransHeader
        If transhead.InwardsTrans.Count = 0 Then
            errmsg = "No Inwards Trans records with trans header record."

            Return False
        End If

        methodResult = transhead.SaveRecord
        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = String.Format("TransHeader Save err: {0}",
                                   methodResult.ErrorMessage)
            Return False
        End If

        ' The header was saved first so that its ID exists here. All children are stamped before
        ' any is processed, so each InwardsTrans saved by the helper carries the header ID.
        For Each inwardstrans In transhead.InwardsTrans
            inwardstrans.TransHeaderId = CType(processObjects.TransHeader.ID, Integer)
        Next inwardstrans

        For Each inwardsTran In transhead.InwardsTrans
            If Not Process_InwardsTrans_BinDeletion(processObjects, inwardsTran, errmsg) Then
                Return False
            End If

        Next

        transhead = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Marks one bin line Deleted, copies the line's contents onto the InwardsTrans, and marks the
    ''' whole bin Deleted once the count check below allows it. Both InwardsBinLineId and
    ''' InwardsBinId must be non-zero; a zero returns False before anything is opened.
    ''' </summary>
    Private Function Process_InwardsTrans_BinDeletion(ByVal processObjects As TransactionManagerProcessObjects,
                                             ByVal inwardsTrans As InwardsTrans,
                                             ByRef errmsg As String) As Boolean
        Dim methodresult As IMethodResult
        With inwardsTrans
            ' .BinNumber should be specified by the calling system, plus .InwardsBinId.
            If .InwardsBinLineId = 0 Then
                errmsg = "Inwards Bin Line Id must be specified for a Delete Transaction"
                Return False
            End If
            If .InwardsBinId = 0 Then
                errmsg = "Inwards Bin Id must be specified for a Delete Transaction"
                Return False
            End If
            Dim inwardsBinLine = processObjects.InwardsBinLine
            methodresult = inwardsBinLine.OpenRecord(inwardsTrans.InwardsBinLineId)
            If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                Throw New Exception(String.Format("Unable to open inwards trans id {0}: {1}",
                                                  inwardsTrans.InwardsBinLineId,
                                                  methodresult.ErrorMessage))
            End If

            ' A line already Tipped cannot be deleted. This throws rather than returning False, so
            ' the caller gets an exception instead of errmsg, and nothing has been saved yet for
            ' this InwardsTrans.
            If inwardsBinLine.ProductStatusId = ProductStatus.ProductStatusIndex.Tipped Then
                Throw New Exception("Cannot delete a tipped pallet")
            End If
            inwardsBinLine.ProductStatusId = ProductStatus.ProductStatusIndex.Deleted

            methodresult = inwardsBinLine.SaveRecord
            If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodresult.ErrorMessage
                Return False
            End If

            ' The transaction records what was deleted. Product, planting, harvest date, quantity
            ' and bin number come from the stored line, overriding any values the caller supplied.
            inwardsTrans.ProductId = inwardsBinLine.ProductId
            inwardsTrans.PlantingId = inwardsBinLine.PlantingId
            inwardsTrans.HarvestDate = inwardsBinLine.HarvestDate
            inwardsTrans.Quantity = inwardsBinLine.Quantity
            inwardsTrans.ProductStatusId = ProductStatus.ProductStatusIndex.Deleted
            inwardsTrans.BinNumber = inwardsBinLine.InwardsBin.BinNumber

            methodresult = inwardsTrans.SaveRecord()

            If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodresult.ErrorMessage
                Return False
            End If

            ' Clearing the local only drops this reference. processObjects.InwardsBinLine still
            ' holds the opened line and is read again below for the count and for LastUsedBinId.
            inwardsBinLine = Nothing

            Dim inwardsBin = processObjects.InwardsBin
            ' The count runs after this line was saved as Deleted. The bin is changed only when
            ' the count is zero or less: it then becomes Deleted and its InwardsReceiptId is reset
            ' to -1. A count of 1 or more leaves the bin untouched.
            If processObjects.InwardsBinLine.RecordCountByNotProductStatusIdByBinId(ProductStatus.ProductStatusIndex.Deleted, inwardsTrans.InwardsBinId) <= 0 Then
                ' An open failure here returns False with errmsg, unlike the line open above,
                ' which throws.
                methodresult = inwardsBin.OpenRecord(inwardsTrans.InwardsBinId)
                If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                    errmsg = methodresult.ErrorMessage
                    Return False
                End If
                inwardsBin.ProductStatusId = ProductStatus.ProductStatusIndex.Deleted
                inwardsBin.InwardsReceiptId = -1

                methodresult = inwardsBin.SaveRecord()
                If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                    errmsg = methodresult.ErrorMessage
                    Return False
                End If

            End If

            inwardsBin = Nothing

            methodresult = .SaveRecord()
            If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodresult.ErrorMessage
                Return False
            End If
            ' LastUsedBinId is set only after every save above succeeded. It is read from
            ' processObjects.InwardsBinLine, which still refers to the line opened above.
            LastUsedBinId = processObjects.InwardsBinLine.InwardsBinId
        End With
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Receipt entry point, with the same order of steps as bin deletion: validate the children,
    ''' save the header, stamp its ID, then process each InwardsTrans in turn until the first False.
    ''' </summary>
    Private Function Process_BinReceipt(ByVal processObjects As TransactionManagerProcessObjects,
                                        ByRef errmsg As String) As Boolean
        Dim transhead As TransHeader
        Dim methodResult As IMethodResult
        transhead = processObjects.TransHeader
        If transhead.InwardsTrans.Count = 0 Then
            errmsg = "No Inwards Trans records with trans header record."

            Return False
        End If


        methodResult = transhead.SaveRecord
        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = String.Format("TransHeader Save err: {0}",
                                   methodResult.ErrorMessage)
            Return False
        End If

        For Each inwardstrans In transhead.InwardsTrans
            inwardstrans.TransHeaderId = CType(processObjects.TransHeader.ID, Integer)
        Next inwardstrans

        For Each inwardstran In transhead.InwardsTrans
            If Not Process_InwardsTran_BinReceipt(processObjects, inwardstran, errmsg) Then
                Return False
            End If
        Next

        transhead = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Receipts a whole bin. Every line not already Deleted becomes Received, the bin takes the
    ''' transaction's InwardsReceiptId and Received status, and the transaction is stamped Received
    ''' with the current time. Only InwardsBinId is required; InwardsBinLineId is not checked here.
    ''' </summary>
    Private Function Process_InwardsTran_BinReceipt(ByVal processObjects As TransactionManagerProcessObjects,
                                         ByVal inwardsTran As InwardsTrans,
                                         ByRef errmsg As String) As Boolean
        Dim methodresult As IMethodResult
        With inwardsTran
            ' .BinNumber should be specified by the calling system, plus .InwardsBinId.
            If .InwardsBinId = 0 Then
                errmsg = "Inwards Bin Id must be specified for a Receipt Transaction"
                Return False
            End If

            Dim inwardsBin = processObjects.InwardsBin
            methodresult = inwardsBin.OpenRecord(inwardsTran.InwardsBinId)
            If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                Throw New Exception(String.Format("Unable to open inwards trans id {0}: {1}",
                                                  inwardsTran.InwardsBinId,
                                                  methodresult.ErrorMessage))
            End If

            ' Deleted lines keep their status but are still saved with the rest. The first failed
            ' line save returns False, leaving the lines saved so far in Received and the bin
            ' unchanged.
            For Each inwardsbinline In inwardsBin.InwardsBinLines
                If inwardsbinline.ProductStatusId <> ProductStatus.ProductStatusIndex.Deleted Then
                    inwardsbinline.ProductStatusId = ProductStatus.ProductStatusIndex.Received
                End If
                methodresult = inwardsbinline.SaveRecord()
                If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                    errmsg = methodresult.ErrorMessage
                    Return False
                End If
            Next

            inwardsBin.InwardsReceiptId = inwardsTran.InwardsReceiptId
            inwardsBin.ProductStatusId = ProductStatus.ProductStatusIndex.Received
            methodresult = inwardsBin.SaveRecord()
            If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodresult.ErrorMessage
                Return False
            End If
            inwardsBin = Nothing

            .ProductStatusId = ProductStatus.ProductStatusIndex.Received
            ' Setting the local to Nothing does not clear processObjects.InwardsBin, which is
            ' where the bin number is read from.
            .BinNumber = processObjects.InwardsBin.BinNumber
            ' ReceiptedDate comes from the local clock at processing time, not from the caller.
            .ReceiptedDate = Now
            methodresult = .SaveRecord()
            If methodresult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodresult.ErrorMessage
                Return False
            End If

        End With


        Return True
    End Function

    ''' <summary>
    ''' Unreceipt entry point, with the same validation, header save and ID stamping as the receipt
    ''' path. Each InwardsTrans is handed to the unreceipt helper.
    ''' </summary>
    Private Function Process_UnReceiptBin(ByVal processobjects As TransactionManagerProcessObjects,
                                          ByRef errmsg As String) As Boolean
        Dim transhead As TransHeader
        Dim methodResult As IMethodResult
        transhead = processobjects.TransHeader

        If transhead.InwardsTrans.Count = 0 Then
            errmsg = "No Inwards Trans records with trans header record."
            Return False
        End If

        methodResult = transhead.SaveRecord
        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = String.Format("TransHeader Save err: {0}",
                                   methodResult.ErrorMessage)
            Return False
        End If

        For Each inwardstrans In transhead.InwardsTrans
            inwardstrans.TransHeaderId = CType(processobjects.TransHeader.ID, Integer)
        Next inwardstrans

        For Each inwardsTrans In transhead.InwardsTrans
            If Not Process_InwardsTrans_UnreceiptBin(processobjects, inwardsTrans, errmsg) Then
                Return False
            End If
        Next

        transhead = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Reverses a receipt for a whole bin. Every line is set to AwaitingReceipt, the bin's
    ''' InwardsReceiptId goes back to -1 with AwaitingReceipt status, and the transaction is marked
    ''' AwaitingReceipt. Only InwardsBinId is validated.
    ''' </summary>
    Private Function Process_InwardsTrans_UnreceiptBin(ByVal processObjects As TransactionManagerProcessObjects,
                                         ByVal inwardsTrans As InwardsTrans,
                                         ByRef errmsg As String)
        Dim methodResult As IMethodResult
        With inwardsTrans

            ' .BinNumber should be specified by the calling system, plus .InwardsBinId.
            If .InwardsBinId = 0 Then
                errmsg = "Inwards Bin Id must be specified for a Receipt Transaction"
                Return False
            End If
            Dim inwardsBin = processObjects.InwardsBin
            methodResult = inwardsBin.OpenRecord(inwardsTrans.InwardsBinId)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                Throw New Exception(String.Format("Unable to open inwards trans id {0}: {1}",
                                                  inwardsTrans.InwardsBinId,
                                                  methodResult.ErrorMessage))
            End If

            ' Unlike the receipt loop, no line status is skipped here; Deleted lines are set to
            ' AwaitingReceipt as well.
            For Each inwardsbinline In inwardsBin.InwardsBinLines
                inwardsbinline.ProductStatusId = ProductStatus.ProductStatusIndex.AwaitingReceipt
                methodResult = inwardsBin.SaveRecord
                If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                    errmsg = methodResult.ErrorMessage
                    Return False
                End If
            Next

            ' -1 leaves the bin attached to no receipt, the same value that bin deletion writes.
            inwardsBin.InwardsReceiptId = -1
            inwardsBin.ProductStatusId = ProductStatus.ProductStatusIndex.AwaitingReceipt
            methodResult = inwardsBin.SaveRecord
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Return False
            End If
            inwardsBin = Nothing

            .ProductStatusId = ProductStatus.ProductStatusIndex.AwaitingReceipt
            .BinNumber = processObjects.InwardsBin.BinNumber
            methodResult = .SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Return False
            End If

        End With
        Return True
    End Function

    ''' <summary>
    ''' Tips many pallets with bulk operations instead of saving each record. Pallets are opened and
    ''' changed in memory, all Pallet rows are written in one Update, all TransPallet rows in one
    ''' Insert, and then the packrun is queued for stored-cost processing.
    ''' </summary>
    Public Function Process_BulkBinTip(ByVal processObjects As TransactionManagerProcessObjects,
                                       ByRef errmsg As String) As Boolean
        Dim transhead As TransHeader
        Dim methodResult As IMethodResult
        transhead = processObjects.TransHeader

        ' Tip paths work on TransPallet children, not InwardsTrans, so an empty TransPallet
        ' collection is rejected here.
        If transhead.TransPallet.Count = 0 Then
            errmsg = "No Trans Pallet records with trans header record."
            Return False
        End If

        methodResult = transhead.SaveRecord
        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = String.Format("TransHeader Save err: {0}",
                                   methodResult.ErrorMessage)
            Return False
        End If
        ' Only the first TransPallet supplies the packrun. For example, pallets tipped into
        ' packruns 12, 12 and 15 give packrunId 12, and only 12 is queued at the end.
        Dim packrunId As Integer = transhead.TransPallet.First.TippedPackrunId
        'Instead of doing all the smaller inserts...

        'Process InwardsBinLine updates in one hit, inwardsTran inserts all in one hit 
        Dim transPalletList As New List(Of IBulkTransactionClass)()
        Dim columnValuePairs As New Dictionary(Of String, Object)
        columnValuePairs.Add("TippedPackrunId", packrunId)
        columnValuePairs.Add("PalletStatusId", transhead.TransPallet.First.PalletStatusId)

        Dim bulkTransactionManager As New BulkTransactionManager(mSysArgs,
                                                                 mDbTransaction)

        ' TransHeaderId is stamped here, before the Insert pass below, so every inserted
        ' TransPallet row carries the header ID saved above.
        For Each transPallet In processObjects.TransHeader.TransPallet
            transPallet.TransHeaderId = CType(processObjects.TransHeader.ID, Integer)
            If Not Process_TransPallet_BulkBinTip(processObjects, transPallet, transPalletList) Then
                Return False
            End If
        Next

        ' The pallets in this list were opened but never saved one by one. This Update is what
        ' persists their new status and packrun, and it runs before the TransPallet insert.
        methodResult = bulkTransactionManager.Process(transPalletList,
                                                      BulkTransactionManager.BulkTransactionType.Update,
                                                      True)

        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = methodResult.ErrorMessage
            Return False
        End If

        ' Runs only after the pallet Update succeeded. If the Update fails, no TransPallet rows
        ' are inserted by this method.
        methodResult = bulkTransactionManager.Process(processObjects.TransHeader.TransPallet,
                                                      BulkTransactionManager.BulkTransactionType.Insert,
                                                      True)

        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = methodResult.ErrorMessage
            Return False
        End If

        bulkTransactionManager = Nothing

        'queue the transactions
        Dim costsQueue As New DorleZa.BusinessObjects.BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
        ' The packrun is passed as a one-element array, so pallets on any other packrun are not
        ' queued by this call.
        methodResult = costsQueue.QueuePackrunPalletLines({packrunId})
        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = methodResult.ErrorMessage
            Return False
        End If

        transhead = Nothing

        Return True

    End Function



    ''' <summary>
    ''' Builds one in-memory Pallet per TransPallet for the bulk update. A new Pallet is created
    ''' each time rather than reusing processObjects.Pallet, so each list entry is a separate
    ''' object. Nothing is saved here: an open failure throws, and otherwise the method returns
    ''' True.
    ''' </summary>
    Private Function Process_TransPallet_BulkBinTip(ByVal processObjects As TransactionManagerProcessObjects,
                                       ByVal tranPallet As TransPallet,
                                       palletList As List(Of IBulkTransactionClass)) As Boolean
        Dim methodResult As IMethodResult
        Dim currentPallet As New Pallet(mSysArgs,
                                        mDbTransaction)
        With currentPallet
            methodResult = .OpenRecord(tranPallet.PalletId)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                Throw New Exception(String.Format("Process_TransPallet_BinTip: {0}",
                                                  methodResult.ErrorMessage))
            End If

            ' Only Tip_Pallet records a packrun on the pallet, and UntipPallet keeps the one it
            ' is untipped from (Pallet.UntipPalletsFromPackrun). Every other transaction type
            ' writes -1 to TippedPackrunId.
            Select Case processObjects.TransHeader.TransTypeId
                Case DorleZaConstants.TransTypeIndex.Tip_Pallet, DorleZaConstants.TransTypeIndex.UntipPallet
                    .TippedPackrunId = tranPallet.TippedPackrunId
                Case Else
                    .TippedPackrunId = -1
            End Select
            ' PalletStatusId is copied from the TransPallet whatever the transaction type.
            .PalletStatusId = tranPallet.PalletStatusId

        End With
        palletList.Add(currentPallet)
        Return True
    End Function


    ''' <summary>
    ''' Tips pallets one at a time: each TransPallet updates its Pallet and is then saved itself,
    ''' and afterwards the first pallet's packrun is queued. The helper throws on any failure, so
    ''' errmsg is set only for an empty collection, a header save failure or a queue failure.
    ''' </summary>
    Public Function Process_BinTip(ByVal processObjects As TransactionManagerProcessObjects,
                                   ByRef errmsg As String) As Boolean
        Dim transhead As TransHeader
        Dim methodResult As IMethodResult
        transhead = processObjects.TransHeader

        If transhead.TransPallet.Count = 0 Then
            errmsg = "No Trans Pallet records with trans header record."
            Return False
        End If

        methodResult = transhead.SaveRecord
        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = String.Format("TransHeader Save err: {0}",
                                   methodResult.ErrorMessage)
            Return False
        End If

        For Each transpallet In transhead.TransPallet
            transpallet.TransHeaderId = CType(processObjects.TransHeader.ID, Integer)
            If Not Process_TransPallet_BinTip(processObjects, transpallet) Then
                Return False
            End If
        Next

        'For system wide tipping this causes problems...
        Dim packrunId As Integer = transhead.TransPallet.First.TippedPackrunId
        'queue the transactions
        Dim costsQueue As New DorleZa.BusinessObjects.BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
        ' Only the first TransPallet's own TippedPackrunId is queued, even for transaction types
        ' where the helper wrote -1 onto the Pallet.
        methodResult = costsQueue.QueuePackrunPalletLines({packrunId})

        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = methodResult.ErrorMessage
            Return False
        End If

        transhead = Nothing

        Return True

    End Function


    ''' <summary>
    ''' Reuses processObjects.Pallet for every pallet, so each call reopens it by PalletId before
    ''' changing it. The Pallet is saved before the TransPallet, and any open or save failure
    ''' throws, so the method only ever returns True.
    ''' </summary>
    Private Function Process_TransPallet_BinTip(ByVal processObjects As TransactionManagerProcessObjects,
                                       ByVal tranPallet As TransPallet) As Boolean
        Dim methodResult As IMethodResult
        Dim currentPallet = processObjects.Pallet
        With currentPallet
            methodResult = .OpenRecord(tranPallet.PalletId)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                Throw New Exception(String.Format("Process_TransPallet_BinTip: {0}",
                                                  methodResult.ErrorMessage))
            End If

            ' Unlike the bulk path, only Tip_Pallet keeps the packrun here. UntipPallet and every
            ' other type write -1.
            Select Case processObjects.TransHeader.TransTypeId
                Case DorleZaConstants.TransTypeIndex.Tip_Pallet
                    .TippedPackrunId = tranPallet.TippedPackrunId
                Case Else
                    .TippedPackrunId = -1
            End Select
            .PalletStatusId = tranPallet.PalletStatusId
            methodResult = .SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                Throw New Exception(String.Format("Process_TransPallet_BinTip: {0}",
                                                  methodResult.ErrorMessage))
            End If
        End With

        methodResult = tranPallet.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            Throw New Exception(String.Format("Process_TransPallet_BinTip: {0}",
                                              methodResult.ErrorMessage))
        End If
        Return True
    End Function

    ''' <summary>
    ''' Tips one bin line, or part of it. For a partial tip, the stored line is cut down to the
    ''' tipped quantity and marked Tipped with the packrun and tipped date, and a new untipped line
    ''' carries the remainder. The bin becomes Tipped only when the count check below allows it.
    ''' </summary>
    Private Function Process_InwardsTrans_BinTip(ByVal processObjects As TransactionManagerProcessObjects,
                                                 ByVal inwardsTrans As InwardsTrans,
                                                 ByRef errmsg As String) As Boolean
        With inwardsTrans
            ' .BinNumber should be specified by the calling system, plus .InwardsBinLineId. 
            If .InwardsBinLineId = 0 Then
                errmsg = "Inwards Bin Id must be specified for a Tip Transaction"

                Return False
            End If
            ' A tip is refused unless the packrun is Current (open). The check runs before any record is
            ' opened or saved.
            If inwardsTrans.Packrun.PackrunStatusId <> PackrunStatus.PackrunStatusIndex.Current Then
                errmsg = "Packrun is not open cannot perform action"
                Return False
            End If

            Dim methodResult As IMethodResult
            Dim inwardsBinLine = processObjects.InwardsBinLine
            methodResult = inwardsBinLine.OpenRecord(inwardsTrans.InwardsBinLineId)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Throw New Exception(String.Format("Unable to open inwards trans id {0}: {1}",
                                                  inwardsTrans.InwardsBinLineId,
                                                  errmsg))
            End If

            'WARNING: If SaveRecord was called on Line with Old quantity then any Triggers on QuantityUpdate would be missed.
            'Specifically, In the case of no remaining quantity which should trigger status change of line to deleted.
            'It would be incorrect to call Savecord on the Original Line, AFTER changing quantity to a new value.
            'SaveRecord on New Line is ok.

            Dim newInwardsBinLine = New InwardsBinLine(mSysArgs,
                                                       processObjects.ProcessObjectsTransaction)

            'Check that the inwardsbinline quantity has changed
            Dim isNewLine As Boolean = False
            ' Example: the stored line holds 10 and the transaction tips 4, so the new line gets
            ' 10 - 4 = 6 with the original status and PackrunId -1, and the stored line is set to
            ' 4. A transaction quantity of 10 makes no new line. The values are read through
            ' processObjects.InwardsBinLine, which the local inwardsBinLine refers to, so the new
            ' line must be built before the quantity is overwritten.
            If inwardsTrans.Quantity <> inwardsBinLine.Quantity Then
                With newInwardsBinLine
                    .AddNew()
                    .ProductId = processObjects.InwardsBinLine.ProductId
                    .Quantity = processObjects.InwardsBinLine.Quantity - inwardsTrans.Quantity ' only the difference in quantity is entered as a new line with remaining quantity
                    .PlantingId = processObjects.InwardsBinLine.PlantingId
                    .ProductStatusId = processObjects.InwardsBinLine.ProductStatusId
                    .PackrunId = -1
                    .HarvestDate = processObjects.InwardsBinLine.HarvestDate
                    .InwardsBinId = processObjects.InwardsBinLine.InwardsBinId

                End With
                isNewLine = True
            End If

            inwardsBinLine.Quantity = inwardsTrans.Quantity
            inwardsBinLine.ProductStatusId = ProductStatus.ProductStatusIndex.Tipped
            inwardsBinLine.PackrunId = inwardsTrans.PackrunId
            inwardsBinLine.TippedDate = inwardsTrans.TippedDate

            methodResult = inwardsBinLine.SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Return False
            End If

            'Now we save the newline
            If isNewLine Then
                methodResult = newInwardsBinLine.SaveRecord()
                If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                    errmsg = methodResult.ErrorMessage
                    Return False
                End If
            End If

            inwardsBinLine = Nothing


            Dim inwardsBin = processObjects.InwardsBin
            methodResult = inwardsBin.OpenRecord(processObjects.InwardsBinLine.InwardsBinId)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Throw New Exception(String.Format("Unable to open inwards trans id {0}: {1}",
                                              inwardsTrans.InwardsBinId,
                                              errmsg))
            End If
            ' The bin is marked Tipped only when this count is zero or less. A remainder line
            ' saved above keeps the original non-Tipped status and already exists when the count
            ' runs.
            If processObjects.InwardsBinLine.RecordCountByNotProductStatusIdByBinIdAndNotDeleted(ProductStatus.ProductStatusIndex.Tipped, inwardsTrans.InwardsBinId) <= 0 Then
                inwardsBin.ProductStatusId = ProductStatus.ProductStatusIndex.Tipped
                methodResult = inwardsBin.SaveRecord()
                If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                    errmsg = methodResult.ErrorMessage
                    Return False
                End If
            End If
            inwardsBin = Nothing

            .ProductStatusId = ProductStatus.ProductStatusIndex.Tipped

            ' BinNumber and HarvestDate come from the stored line, overriding whatever the caller
            ' supplied.
            .BinNumber = processObjects.InwardsBinLine.InwardsBin.BinNumber
            .HarvestDate = processObjects.InwardsBinLine.HarvestDate
            methodResult = .SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Return False
            End If

        End With
        Return True
    End Function

    ''' <summary>
    ''' Untip entry point, with the same validation, header save and ID stamping as the other
    ''' InwardsTrans paths. It does not queue the packrun for cost processing.
    ''' </summary>
    Public Function Process_UNBinTip(ByVal processObjects As TransactionManagerProcessObjects,
                                     ByRef errmsg As String) As Boolean
        Dim transhead As TransHeader
        Dim methodResult As IMethodResult
        transhead = processObjects.TransHeader

        If transhead.InwardsTrans.Count = 0 Then
            errmsg = "No Inwards Trans records with trans header record."
            Return False
        End If

        methodResult = transhead.SaveRecord
        If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
            errmsg = methodResult.ErrorMessage
            errmsg = String.Format("TransHeader Save err: {0}",
                                   errmsg)
            Return False
        End If

        For Each inwardstrans In transhead.InwardsTrans
            inwardstrans.TransHeaderId = CType(processObjects.TransHeader.ID, Integer)
        Next inwardstrans

        For Each inwardsTrans In transhead.InwardsTrans
            If Not Process_InwardsTrans_UNBinTip(processObjects, inwardsTrans, errmsg) Then
                Return False
            End If
        Next

        transhead = Nothing

        Return True

    End Function


    ''' <summary>
    ''' Reverses a tip on one line: the line goes back to Received with PackrunId -1 and an empty
    ''' tipped date. Quantities are not changed, so a remainder line split off at tip time stays a
    ''' separate line.
    ''' </summary>
    Private Function Process_InwardsTrans_UNBinTip(ByVal processObjects As TransactionManagerProcessObjects,
                                                   ByVal inwardsTrans As InwardsTrans,
                                                   ByRef errmsg As String) As Boolean
        With inwardsTrans
            ' .BinNumber should be specified by the calling system, plus .InwardsBinLineId. 
            If .InwardsBinLineId = 0 Then
                errmsg = "Inwards Bin Id must be specified for a UnTip Transaction"
                Return False
            End If
            Dim methodResult As IMethodResult
            Dim inwardsBinLine = processObjects.InwardsBinLine
            methodResult = inwardsBinLine.OpenRecord(inwardsTrans.InwardsBinLineId)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Throw New Exception(String.Format("Unable to open inwards trans id {0}: {1}",
                                                  inwardsTrans.InwardsBinLineId,
                                                  errmsg))
            End If
            inwardsBinLine.ProductStatusId = ProductStatus.ProductStatusIndex.Received
            inwardsBinLine.PackrunId = -1
            inwardsBinLine.TippedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            methodResult = inwardsBinLine.SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Return False
            End If

            Dim inwardsBin = processObjects.InwardsBin
            methodResult = inwardsBin.OpenRecord(processObjects.InwardsBinLine.InwardsBinId)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Throw New Exception(String.Format("Unable to open inwards trans id {0}: {1}",
                                                  inwardsTrans.InwardsBinId,
                                                  errmsg))
            End If
            ' Unlike the tip, which marks the bin only after the count check, a single untipped
            ' line is enough to set the whole bin back to Received.
            inwardsBin.ProductStatusId = ProductStatus.ProductStatusIndex.Received
            methodResult = inwardsBin.SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Return False
            End If

            .ProductStatusId = ProductStatus.ProductStatusIndex.Received

            .BinNumber = processObjects.InwardsBinLine.InwardsBin.BinNumber
            .HarvestDate = processObjects.InwardsBinLine.HarvestDate
            methodResult = .SaveRecord
            If methodResult.Result <> IMethodResult.MethodResultStatus.Correct Then
                errmsg = methodResult.ErrorMessage
                Return False
            End If


        End With
        Return True
    End Function


End Class
