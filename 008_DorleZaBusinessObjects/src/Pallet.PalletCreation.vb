' Creates pallets, reserves their numbers, and unwinds dispatched packs. Each routine fills a
' TransHeader with TransPallet or TransPack records and hands it to TransactionManager.Process in
' one database transaction. Pallet numbers come from a per-packer counter, padded to the
' configured length. CalculatePalletNumber then turns each number into a full SSCC string with a
' check digit. CreateScannedBin builds a receipted bin in a fixed order: pallet, then packs, then
' moving the packs onto it, then receipting, then the empty-container transaction, and it commits
' before any auto transfer runs.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass


#Region "FreshPlatform Helper Methods"
    ''' <summary>
    ''' Returns packs from a dispatched pallet by writing one StockToDispatch transaction with a
    ''' Returned TransPack for each entry. Each key is the pack id and each value is its lookup
    ''' field. Returns True on success; on any failure it returns False and puts the exception
    ''' message in errMsg.
    ''' </summary>
    Public Function UndispatchPacks(packIds As Dictionary(Of Integer, String), dispatchedPalletId As Integer, despatchId As Integer, trans As DbTransaction, ByRef errMsg As String) As Boolean

        Dim conn As DbConnection = Nothing
        ' With no caller transaction the method opens, commits and closes its own. With a caller
        ' transaction it leaves commit and rollback to the caller.
        Dim ownTransaction = (trans Is Nothing)
        Try
            If ownTransaction Then
                conn = mSysArgs.Db.CreateConnection
                conn.Open()
                trans = conn.BeginTransaction()
            End If

            Dim tm = New TransactionManager(mSysArgs, trans)
            Dim th = tm.CreateTransHeader(TransTypeIndex.StockToDispatch, "")
            Dim _despatchPack As New DespatchPack(mSysArgs, trans)

            For Each p In packIds
                Dim td = th.CreateTransPack
                td.PackId = p.Key
                td.LookupField = p.Value
                td.DespatchId = despatchId
                td.PalletId = dispatchedPalletId
                td.PackStatusId = PackStatus.PackStatusIndex.Returned
                ' The facility written on the returned pack is the source facility of the
                ' despatch, not one supplied by the caller.
                td.FacilityId = td.Despatch.SourceFacilityId

                ' Finds the DespatchPack row matching pack, despatch and pallet so that its
                ' dispatched order line can be carried onto the return. If no row matches, the
                ' exception aborts the whole batch before anything is processed.
                Dim filterArgs = New DespatchPack.FilterArguments
                filterArgs.PackId("=") = p.Key
                filterArgs.DespatchId("=") = despatchId
                filterArgs.PalletId("=") = dispatchedPalletId

                Dim mr = _despatchPack.OpenRecordByFilterArguments(filterArgs)
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New ApplicationException(mr.ErrorMessage)
                End If
                mr = Nothing

                'get dispatched ID
                td.DespatchOrderLineId = _despatchPack.DispatchedOrderLineId
            Next

            Dim tmp = New TransactionManagerProcessObjects(mSysArgs, trans, th)
            ' All packs are processed together as one header, so it is all-or-nothing within the
            ' transaction.
            tm.Process(tmp)

            If ownTransaction Then
                trans.Commit()
                conn.Close()
            End If

            Return True
        Catch ex As Exception
            ' Only a transaction this method opened is rolled back here; a caller's transaction is
            ' left for the caller to roll back.
            If ownTransaction Then
                If trans IsNot Nothing Then trans.Rollback()
                If conn IsNot Nothing Then conn.Close()
            End If
            errMsg = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Create Inwards Pallets for Imported harvest packing details
    ''' </summary>
    Public Function CreateInventoryImportPallet(ByVal palTypeId As Integer _
                              , ByVal palletNo As String _
                              , ByVal receiptId As Integer _
                              , ByVal tran As DbTransaction) As IMethodResult

        ' Builds a single Packed inwards pallet for an imported receipt inside the caller's
        ' transaction and never commits. A receipt that fails to open is returned as its own
        ' result; exceptions become FailedContinue results.
        Try
            Dim tm = New TransactionManager(mSysArgs, tran)
            ' When the registry setting is on, the transaction manager assigns a default location
            ' to the new pallet.
            tm.SetDefaultLocation = Registry.AppReg(mSysArgs, tran).AutoLocatePalletOnCreation
            Dim th = tm.CreateTransHeader(TransTypeIndex.PackRunClosed, "")
            Dim td = th.CreateTransPallet

            Dim receipt As New InwardsReceipt(mSysArgs, tran)
            Dim mr = receipt.OpenRecord(receiptId)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return mr
            End If

            ' The full number is the SSCC form of palletNo, while LookupField keeps the short
            ' number as given.
            td.FullPalletNumber = CalculatePalletNumber(palletNo, tran)
            td.LookupField = palletNo
            td.PalletTypeId = palTypeId
            td.PalletStatusId = PalletStatus.PalletStatusIndex.Packed
            ' A value of -1 marks the pallet as having no despatch or tipped pack run.
            td.DespatchId = -1
            td.InwardsReceiptId = receiptId
            td.FacilityId = receipt.SourceFacilityId
            td.TippedPackrunId = -1
            td.AllowMixedMaterial = True
            td.MixedMaterial = False
            td.LocationRoomId = receipt.SourceFacility.LocationRoomId

            Dim tmp = New TransactionManagerProcessObjects(mSysArgs, tran, th)
            tm.Process(tmp)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch aex As ArgumentException
            ' Both catch branches give the same FailedContinue result carrying the exception
            ' message.
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedContinue, aex.Message)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedContinue, ex.Message)
        End Try

    End Function

#End Region


#Region "Pallet Method"

    ''' <summary>
    ''' Create new pallets
    ''' </summary>
    Public Function CreateNewPallets(ByVal nPalletTypeId As Integer, _
                             ByRef errmsg As String, _
                             ByRef nPalletNumbers As List(Of String), _
                             ByVal numPallets As Integer, _
                             ByVal palletStatus As PalletStatus.PalletStatusIndex, _
                             Optional ByVal receiptId As Integer = -1, _
                             Optional ByVal MyDbTransaction As DbTransaction = Nothing, _
                             Optional ByVal facilityId As Integer = -1, _
                             Optional ByVal minimiseTransactions As Boolean = False, _
                             Optional ByVal storageTypeId As Integer = -1, _
                             Optional ByVal PickTypeId As Integer = -1, _
                             Optional ByVal deviceName As String = "" _
                             ) As Boolean

        Dim nNumber As String = String.Empty
        Dim mr As IMethodResult
        Dim con As DbConnection = Nothing
        ' Only the second phase uses MyDbTransaction; pallet numbers are always reserved on a
        ' separate connection.
        Dim IsOwnTransaction As Boolean = (MyDbTransaction Is Nothing)
        Dim con2 As DbConnection = Nothing
        ' Maximum attempts to reserve each number. With the 500 ms sleep after each failure, a
        ' number can wait several minutes before the call gives up.
        Dim retryCount As Integer = 1000

        Try
            Dim palletsCreatedInPackedStatus As Boolean = Application.SessionCache.PalletsCreatedInPackedStatus

            ' A facility id of zero or less falls back to the user's default facility.
            If facilityId <= 0 Then
                facilityId = Registry.UserReg(mSysArgs).UserDefaultFacilityId
            End If
            Dim _facility As New Facility(mSysArgs)
            Dim _Receipt As New InwardsReceipt(mSysArgs)

            ' With a receipt the pallets belong to its destination facility, and facilityId is not
            ' used to choose _facility.
            If receiptId > 0 Then
                mr = _Receipt.OpenRecord(receiptId)
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                    errmsg = "Unable to open " & _Receipt.ClassNameAsWords & " record. " & mr.ErrorMessage
                    Return False
                End If
                _facility = _Receipt.DestinationFacility
            Else
                mr = _facility.OpenRecord(facilityId)
                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ' A zero id at this point means neither the caller nor the user default
                    ' supplied a facility.
                    If facilityId = 0 Then
                        errmsg = "Please specify a Facility"
                    Else
                        errmsg = "Unable to open " & _facility.ClassNameAsWords & " record. " & mr.ErrorMessage
                    End If
                    Return False
                End If
            End If

            With _facility
                Dim PackerId = .PackerId
                ' The packer supplies both the code prefix and the counter for numbering, so a
                ' facility without one cannot number pallets.
                If PackerId <= 0 Then
                    errmsg = String.Format("Cannot create pallets: Packer not set for facility {0}", .FacilityDescription)
                    Return False
                End If
            End With

            ''''
            ' Get required length of pack code and number code
            ''''
            Dim palPackerCodeLengthRequired As Integer = 2
            ' These defaults are always overwritten by the registry values just below.
            Dim palNumCodeLengthRequired As Integer = 9

            With Registry.AppReg(mSysArgs)
                palPackerCodeLengthRequired = .PackingCodeLength
                palNumCodeLengthRequired = .PalletNumberLength
            End With

            ' Starts caching object events. They are committed only when this method owns the
            ' transaction and dropped on failure.
            mSysArgs.ObjectEvents.CacheStart()
            '''''''''''''''''''''
            ' Create pallet numbers
            '''''''''''''''''''''
            For i As Integer = 0 To numPallets - 1
                ' Create connection for getting and updating next unique pallet number
                con2 = mSysArgs.Db.CreateConnection
                con2.Open() ' We use a different connection for this to avoid problems with deferred database transactions.
                Dim counter As Integer = 1
                ' RepeatableRead holds the packer row read here until commit, so concurrent
                ' callers cannot read the same NextUniquePalletNumber. A conflict surfaces as an
                ' exception and goes to the retry below.
                Dim mdbTransaction2 As DbTransaction = con2.BeginTransaction(IsolationLevel.RepeatableRead)
                Dim bDone As Boolean = False
                Do Until bDone
                    Try
                        Dim packerRecord As New Packer(mSysArgs, mdbTransaction2)
                        ' The explicit rollback is followed by a throw so that the catch retries
                        ' with a fresh transaction.
                        If packerRecord.OpenRecord(_facility.PackerId).Result <> IMethodResult.MethodResultStatus.Successful Then
                            mdbTransaction2.Rollback()
                            Throw New Exception
                        End If
                        Dim palNum As Integer = packerRecord.NextUniquePalletNumber
                        Dim palPackerCode As String = packerRecord.PackerPackingCode

                        ' The check limits digits against the total length. For example, palNum
                        ' 10000000 (8 digits) with code "12" gives 10, which is over 9. The error
                        ' exits the retry loop, and the check after the outer loop then fails the
                        ' call.
                        If palNum.ToString.Length + palPackerCode.Length > palNumCodeLengthRequired Then
                            errmsg = "Exceeded the maximum number of pallets allowed by current palletnumber length and packer code settings"
                            Exit Do
                        End If

                        Dim zeros As String = String.Empty
                        ' The zero count comes from the registry code length, not the actual
                        ' packer code length. Lengths 9 and 2 give seven zeros, so the format
                        ' becomes {1:0000000}.
                        For j As Integer = 0 To (palNumCodeLengthRequired - palPackerCodeLengthRequired - 1)
                            zeros = zeros & "0"
                        Next

                        ' For example, code "12" and palNum 345 give "120000345".
                        nNumber = String.Format("{0}{1:" & zeros & "}", palPackerCode, palNum)

                        packerRecord.NextUniquePalletNumber = palNum + 1
                        If packerRecord.SaveRecord.Result <> IMethodResult.MethodResultStatus.Successful Then
                            mdbTransaction2.Rollback()
                            Throw New Exception
                        End If

                        ' Committed at once, per number. Reserved numbers stay used even if the
                        ' pallet-creation phase later rolls back.
                        mdbTransaction2.Commit()
                        bDone = True
                        nPalletNumbers.Add(nNumber)
                    Catch ex As Exception
                        ' Any failure in the attempt lands here. The transaction is disposed, the
                        ' code waits half a second, and it opens a new transaction on the same
                        ' connection.
                        mdbTransaction2.Dispose()
                        System.Threading.Thread.Sleep(500)
                        mdbTransaction2 = con2.BeginTransaction(IsolationLevel.RepeatableRead)
                    End Try

                    counter += 1
                    ' Counts attempts, including successful ones. The limit is only reached if an
                    ' attempt keeps failing 1000 times.
                    If counter > retryCount Then Throw New ApplicationException("Unable to retrieve and Write")
                Loop
                con2.Close()
            Next

            ' errmsg is ByRef and is only tested for content, so a caller must pass it empty. Any
            ' text already in it makes the call fail here.
            If Not String.IsNullOrEmpty(errmsg) Then
                Throw New Exception(errmsg)
            End If

            '''''''''''''''''
            ' Process pallet number creation transactions and set pallet status
            ' where required
            '''''''''''''''''
            If IsOwnTransaction Then
                ' The pallet records get their own connection and transaction only when the caller
                ' supplied none.
                con = mSysArgs.Db.CreateConnection
                con.Open()
                MyDbTransaction = con.BeginTransaction()
            End If

            Dim tm = New TransactionManager(mSysArgs, MyDbTransaction)
            tm.UseBulkMethods = Registry.AppReg(mSysArgs, MyDbTransaction).UseBulkMethods
            tm.SetDefaultLocation = Registry.AppReg(mSysArgs, MyDbTransaction).AutoLocatePalletOnCreation
            ' deviceName is recorded on the header; all pallets go into this one header.
            Dim th = tm.CreateTransHeader(TransTypeIndex.PackRunClosed, deviceName)
            Dim td As TransPallet

            For w As Integer = 0 To numPallets - 1
                ' Indexing from zero assumes nPalletNumbers held nothing before this call.
                ' Otherwise older entries would be reused and the new ones ignored.
                Dim nPalNum As String = nPalletNumbers(w)

                td = th.CreateTransPallet
                td.FullPalletNumber = CalculatePalletNumber(nPalNum, MyDbTransaction)
                td.LookupField = nPalNum
                td.PalletTypeId = nPalletTypeId
                td.PalletStatusId = palletStatus
                td.DespatchId = -1
                td.InwardsReceiptId = receiptId
                ' The facility is set only when there is no receipt or minimiseTransactions is
                ' True. For example, receiptId 5 with minimiseTransactions False gives -1.
                td.FacilityId = If(receiptId = -1 OrElse minimiseTransactions, facilityId, -1)
                td.TippedPackrunId = -1
                td.AllowMixedMaterial = Registry.AppReg(mSysArgs).AllowMixedMaterialPalletsByDefault
                td.MixedMaterial = False
                td.LocationRoomId = _facility.LocationRoomId
                td.StorageTypeId = storageTypeId
                td.PickTypeId = PickTypeId

                'set the lookup field on the fully created pallet in case it was changed as it is already taken.
                nPalletNumbers(w) = td.LookupField
            Next

            Dim tmp = New TransactionManagerProcessObjects(mSysArgs, MyDbTransaction, th)
            ' The transaction manager may change LookupField during processing, which the
            ' copy-back above relies on.
            tm.Process(tmp)

            If IsOwnTransaction Then
                MyDbTransaction.Commit()
                ' The cache is committed only with an owned transaction. With a caller's
                ' transaction, success leaves the cache as it is.
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            Return True

        Catch aex As ArgumentException
            If MyDbTransaction IsNot Nothing Then
                If IsOwnTransaction Then
                    MyDbTransaction.Rollback()
                End If
            End If
            ' On failure the cached events are always dropped, whether or not the transaction was
            ' the caller's.
            mSysArgs.ObjectEvents.CacheDrop()
            errmsg = aex.Message
            Return False
        Catch ex As Exception
            If MyDbTransaction IsNot Nothing Then
                If IsOwnTransaction Then
                    MyDbTransaction.Rollback()
                End If
            End If
            mSysArgs.ObjectEvents.CacheDrop()
            errmsg = ex.Message
            Return False
        Finally
            ' con2 is normally already closed by the loop; this covers exits part way through.
            If con2 IsNot Nothing Then
                con2.Close()
            End If
            If con IsNot Nothing Then
                If IsOwnTransaction Then
                    con.Close()
                End If
            End If
        End Try

    End Function

    'New method to create pallets based on dictionary of pallet types and quantities
    Public Function CreateNewPalletsByPalletType(ByVal palletTypeDic As Dictionary(Of Integer, Integer), _
                             ByRef errmsg As String, _
                             ByRef createdPalletsDic As Dictionary(Of String, Integer), _
                             ByVal palletStatus As PalletStatus.PalletStatusIndex, _
                             Optional ByVal receiptId As Integer = -1, _
                             Optional ByVal MyDbTransaction As DbTransaction = Nothing, _
                             Optional ByVal facilityId As Integer = -1) As Boolean

        ' A single list is reused for each type and cleared after use. This keeps the list empty
        ' before every CreateNewPallets call.
        Dim listOfPalletNumbers As New List(Of String)
        For Each kvp As KeyValuePair(Of Integer, Integer) In palletTypeDic
            ' Each type is a separate call. With no caller transaction, the types created before a
            ' failing one stay committed while this method returns False.
            If Not (CreateNewPallets(kvp.Key, errmsg, listOfPalletNumbers, kvp.Value, palletStatus, -1, MyDbTransaction, facilityId, False, -1, -1, "")) Then
                Return False
            End If
            For Each palnum As String In listOfPalletNumbers
                ' Dictionary.Add throws if a pallet number is already present as a key.
                createdPalletsDic.Add(palnum, kvp.Key)
            Next
            listOfPalletNumbers.Clear()
        Next
        Return True

    End Function


    ''' <summary>
    ''' Builds the full SSCC string: application id, packaging indicator, EAN code and pallet
    ''' number, then a mod-10 check digit. The application id is not included when the check digit
    ''' is worked out.
    ''' </summary>
    Public Function CalculatePalletNumber(ByVal NextPalletNumber As String, mdbTransaction As DbTransaction) As String

        Dim SsccAppID As String = Registry.AppReg(mSysArgs, mdbTransaction).SSCCAppID
        Dim SSCCPackagingIndicator As String = Registry.AppReg(mSysArgs, mdbTransaction).SSCCPackagingIndicator
        Dim SSCCEanCode As String = Registry.AppReg(mSysArgs, mdbTransaction).SSCCEanCode

        ' An 8-character EAN code leaves room for only 8 number digits. A 9-digit number drops its
        ' first character, so "120000345" becomes "20000345".
        If SSCCEanCode.Length = 8 AndAlso NextPalletNumber.Length = 9 Then
            NextPalletNumber = NextPalletNumber.Substring(1, 8)
        End If

        Dim SSCC As String = SSCCPackagingIndicator & SSCCEanCode & NextPalletNumber

        Dim value As Integer
        Dim sum As Integer
        'Add odd values together then multiply total by 3
        For i = SSCC.Length - 1 To 0 Step -2
            ' Each character is converted to an Integer implicitly, so a non-digit anywhere in the
            ' string throws here.
            value = SSCC.Substring(i, 1)
            sum = sum + value
        Next
        Dim NextTotal As Integer
        ' For a 17-character string, the first loop takes indices 16, 14 … 0 (weight 3) and this
        ' loop takes 15, 13 … 1 (weight 1). Each digit is counted once.
        For i = SSCC.Length - 2 To 1 Step -2
            value = SSCC.Substring(i, 1)
            NextTotal = NextTotal + value
        Next
        'Add even values to this result
        Dim CheckDigit As Integer
        sum = sum * 3
        CheckDigit = sum + NextTotal
        'Last Check To make sure that the last digit is zero
        Dim lastDigit As String = CheckDigit.ToString.Substring(CheckDigit.ToString.Length - 1, 1)
        Dim OnesCheckDigit As Integer
        ' The check digit is ten minus the last digit of the weighted total. A total of 87 gives
        ' 3, and a total of 90 gives 10 − 10 = 0, so the result is always a single digit.
        If CInt(lastDigit) = 0 Then
            OnesCheckDigit = 10
        Else
            OnesCheckDigit = CInt(lastDigit)
        End If
        Dim OnesCheckNumber As Integer = 10 - OnesCheckDigit
        'Deduct this figure from the nearest multiple of 10
        SSCC = SsccAppID & SSCC

        ' The check digit is appended after the application id is prefixed, but it was computed
        ' without it.
        SSCC = SSCC & OnesCheckNumber.ToString
        'Add final figure

        Return SSCC
    End Function


#End Region

#Region "Pallet Properties"

#End Region

    ''' <summary>
    ''' Creates one receipted, in-store bin with its packs in a private transaction. The steps run
    ''' in order: pallet, packs per picker, moving the packs onto the bin, receipting to the
    ''' facility, then the empty-container transaction. After commit it may auto-transfer the bin,
    ''' and a failed transfer leaves the committed bin in place.
    ''' </summary>
    Public Function CreateScannedBin(ByVal palletNumber As String,
                                     ByVal harvestEvent As HarvestEvent,
                                     ByVal receipt As InwardsReceipt,
                                     ByVal batchId As Integer,
                                     ByVal numberOfPacks As Integer,
                                     ByVal pickRateId As Integer,
                                     ByVal scannedPacks As DataTable,
                                     ByVal packWeight As Decimal,
                                     Optional ByVal deviceName As String = "") As IMethodResult

        Dim tm As TransactionManager
        Dim th As TransHeader
        Dim receiptPack As Pack
        Dim errMsg As String = String.Empty
        Dim iMr As IMethodResult
        Try

            With Registry.AppReg(mSysArgs)
                Dim allowMixedMaterial = .AllowMixedMaterialPalletsByDefault
                Dim defaultPickRateId = .DefaultPickRateId
                Dim autoLocationLookUpOnCreate = .AutoLocateLocation
                Dim autoLocateOnCreation = .AutoLocatePalletOnCreation

                ' If an exception leaves this Using block before Commit, the connection is
                ' disposed with its transaction uncommitted.
                Using con = mSysArgs.Db.CreateConnection
                    Dim mdbtransaction As DbTransaction = Nothing
                    con.Open()
                    mdbtransaction = con.BeginTransaction

                    tm = New TransactionManager(mSysArgs, mdbtransaction)
                    tm.SetDefaultLocation = autoLocateOnCreation

                    th = tm.CreateTransHeader(TransTypeIndex.PackRunClosed, deviceName)


                    ' The pallet is processed first so that it exists when the packs are moved
                    ' onto it later in the same transaction.
                    Dim td = th.CreateTransPallet
                    td.FullPalletNumber = CalculatePalletNumber(palletNumber, mdbtransaction)
                    td.LookupField = palletNumber
                    td.PalletTypeId = harvestEvent.PalletTypeId
                    ' Receipted: in store, as MovePacksToPallet below requires of the bin its packs go onto.
                    td.PalletStatusId = PalletStatus.PalletStatusIndex.Instore
                    td.DespatchId = -1
                    td.InwardsReceiptId = receipt.ID
                    ' Facility and room are left unset here; ReceiptPalletToFacility below places
                    ' the bin at the receipt's destination.
                    td.FacilityId = -1
                    td.TippedPackrunId = -1
                    td.AllowMixedMaterial = allowMixedMaterial
                    td.MixedMaterial = False
                    td.HarvestEventId = harvestEvent.ID
                    td.LocationRoomId = -1


                    Dim tmp = New TransactionManagerProcessObjects(mSysArgs, mdbtransaction, th)
                    tm.Process(tmp)

                    ' The default pick rate is used only when none was given and the supplier
                    ' requires one.
                    If pickRateId <= 0 AndAlso harvestEvent.Planting.SupplierModule.Supplier.RequiresPickRate Then
                        pickRateId = defaultPickRateId
                    End If

                    receiptPack = New Pack(mSysArgs, mdbtransaction)
                    'Set picker (create pickers if necessary) and create one pack for each picker allocated to the bin
                    Dim packNumbers As List(Of String)
                    Dim hOfP As IGrouping(Of Integer, DataRow)
                    Dim inwardsreceiptArgs As InwardsReceiptHelper.InwardsReceiptArgs

                    ' In this branch the scanned rows drive pack creation, with one
                    ' CreateReceiptedPacks and MovePacksToPallet pair for each picker.
                    If Not (scannedPacks Is Nothing) AndAlso scannedPacks.Rows.Count > 0 Then 'Scenario: Obtain packs and pack dispatch data from a pad and process it to create FreshPlatform pallet, packs and pallet dispatch transactions
                        ' SetPickers must run before grouping, because grouping reads the PickerId
                        ' it leaves on each row.
                        iMr = Pack.SetPickers(scannedPacks, harvestEvent.Planting.SupplierModule.Supplier, receipt.ReceiptedDate, mSysArgs, mdbtransaction)
                        If iMr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Throw New Exception(iMr.ErrorMessage)
                        End If

                        Dim blankPackTotal As Integer = 0
                        ' NzInt is used for grouping, so rows whose PickerId is null all fall into
                        ' one group under the value NzInt returns.
                        For Each hOfP In scannedPacks.AsEnumerable.GroupBy(Function(row) row.NzInt("PickerId"))
                            packNumbers = (From row In hOfP Select row.NzStr("PackNumber")).ToList
                            ' A blank first pack number makes the whole group unnumbered. The
                            ' group's row count becomes the pack quantity and an empty list is
                            ' passed on. The unnumbered groups' counts are summed, and that
                            ' total reaches UnitQuantity below.
                            Dim groupPacks As Integer = numberOfPacks
                            If packNumbers.Count > 0 AndAlso packNumbers(0) = "" Then
                                groupPacks = packNumbers.Count
                                blankPackTotal += groupPacks
                                packNumbers = New List(Of String)
                            End If
                            ' The picker id is taken from the group's first row, which carries the
                            ' group's key.
                            If Not (receiptPack.CreateReceiptedPacks(harvestEvent.PlantingId, batchId, harvestEvent.ProductId, receipt.ReceiptedDate, receipt.DestinationFacilityId, errMsg, packNumbers, groupPacks, packWeight, pickRateId, receipt.ReceiptedDate, hOfP.ElementAtOrDefault(0).NzInt("PickerId"), PackStatus.PackStatusIndex.Instore, mdbtransaction, False, receipt.HarvestDate, False, Nothing, deviceName)) Then
                                Throw New Exception(errMsg)
                            End If
                            ' MovePacksToPallet receives the same list that was passed to
                            ' CreateReceiptedPacks, which is empty for an unnumbered group.
                            If Not (MovePacksToPallet(palletNumber, packNumbers, errMsg, mdbtransaction, Nothing, False, False, TransTypeIndex.PackToPallet, False, True, False, False, False, False, False, False, deviceName, False)) Then
                                Throw New Exception(errMsg)
                            End If
                        Next
                        ' For example, unnumbered groups of 2 and 3 rows replace numberOfPacks
                        ' with 5. If every group is numbered, the caller's value stays.
                        If blankPackTotal > 0 Then numberOfPacks = blankPackTotal
                    Else 'Scenario: Just create a Palletised bin from an empty receipt
                        ' Now receipt the pack directly into the bin
                        packNumbers = New List(Of String)
                        If packNumbers.Count > 0 AndAlso packNumbers(0) = "" Then
                            numberOfPacks = packNumbers.Count
                            packNumbers = New List(Of String)
                        End If
                        ' With an empty number list, numberOfPacks unnumbered packs are created
                        ' with no picker (-1).
                        If Not (receiptPack.CreateReceiptedPacks(harvestEvent.PlantingId, batchId, harvestEvent.ProductId, receipt.ReceiptedDate, receipt.DestinationFacilityId, errMsg, packNumbers, numberOfPacks, packWeight, pickRateId, receipt.ReceiptedDate, -1, PackStatus.PackStatusIndex.Instore, mdbtransaction, False, receipt.HarvestDate, False, Nothing, deviceName)) Then
                            Throw New Exception(errMsg)
                        End If
                        If Not (MovePacksToPallet(palletNumber, packNumbers, errMsg, mdbtransaction, Nothing, False, False, TransTypeIndex.PackToPallet, False, True, False, False, False, False, False, False, deviceName, False)) Then
                            Throw New Exception(errMsg)
                        End If
                    End If

                    Dim palletNumbersToReceipt As New List(Of String)
                    palletNumbersToReceipt.Add(palletNumber)
                    ' Receipting the bin to the destination facility goes through the same
                    ' transaction, so a failure here undoes the pallet and packs.
                    If Not (New InwardsReceipt(mSysArgs, mdbtransaction).ReceiptPalletToFacility(palletNumbersToReceipt, receipt.DestinationFacilityId, receipt.ID, errMsg, False, mdbtransaction, True, deviceName, -1)) Then
                        Throw New Exception(errMsg)
                    End If
                    inwardsreceiptArgs = New InwardsReceiptHelper.InwardsReceiptArgs
                    With inwardsreceiptArgs
                        .Receipt = receipt
                        .ReceiptId = receipt.ID
                        ' UnitQuantity reflects the summed unnumbered group counts when there were
                        ' any, otherwise the caller's numberOfPacks.
                        .UnitQuantity = numberOfPacks
                        .PalletQuantity = 1
                        .PalletTypeId = harvestEvent.PalletTypeId
                        .PalletType = harvestEvent.PalletType
                        .Product = harvestEvent.Product
                    End With
                    Dim pirh As New InwardsReceiptHelper(mSysArgs)
                    Call pirh.ProcessEmptyContainerTransaction(inwardsreceiptArgs, mdbtransaction)
                    ' Commit happens only after every step has succeeded. The auto transfer below
                    ' runs outside this transaction.
                    mdbtransaction.Commit()
                End Using

            End With

            'Handle auto transfer
            If receipt.DestinationFacility.AutoTransfer Then

                ' The bin is reopened through a new Pallet object, without a transaction, because
                ' it was committed just above.
                Dim newPallet As New Pallet(mSysArgs)
                newPallet.OpenRecordByPalletNumber(palletNumber)

                iMr = newPallet.TransferToDestinationFacility(errMsg, _
                                                          receipt.InwardsReceiptTypeId, _
                                                          receipt.SourceFacilityId, _
                                                          receipt.DestinationFacilityId, _
                                                          receipt.DestinationFacility.FacilityCode, _
                                                          New Pallet() {newPallet} _
                                                          )

                If iMr.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Try
                        ' The failure is wrapped in an exception so that LogError records it, and
                        ' the caller gets FailedContinue while the bin stays receipted.
                        Throw New Exception(String.Format("Error auto transfering pallet {0}: {1}", palletNumber, iMr.ErrorMessage))
                    Catch ex As Exception
                        'log to progress the receipting process and just catch any error messages rather than crash the system
                        mSysArgs.LogError(ex)
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailedContinue, ex.Message)
                    End Try
                End If

            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' Any failure before the transfer becomes FailedContinue with the exception message.
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedContinue, ex.Message)
        End Try

    End Function

End Class
