' Handles allocating pallets and packs to a product issue, taking them off again, and splitting
' pallets. IssuePalletsToPalletIssue opens its own connection and transaction. It builds one
' TransactionManager header for pallets and one for packs, and processes the two in an order that
' depends on `removing`. It then calls UpdateProductIssueLines on the same transaction to rebuild
' the issue's lines, and commits or rolls back together with the object-event cache. SplitBin and
' SplitPallet each create a new pallet from a source pallet and move whole or partial packs onto
' it under an AdjustPack header. They then move the new pallet to the issue facility. The
' SourcePallet property opens a fresh Pallet on every read, and CheckForSourcePalletAndReturnPacks
' sends packs back to a pallet's source pallet.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Torvovia.Core.DateTimeShared
Imports DorleZa.BusinessObjects.RadQueryBuilder

Public Class ProductIssueHelper


    ''' <summary>
    ''' Rebuilds the issue's lines from the packs the pallet view currently reports for the issue.
    ''' It deletes the existing lines, creates one line per ProductId, and points each pack record
    ''' at its new line. It runs inside the caller's transaction, and any failed save throws so that
    ''' the caller can roll back.
    ''' </summary>
    Public Sub UpdateProductIssueLines(productIssueId As Integer, palletData As DataTable, removing As Boolean, mSysArgs As SystemArguments, mDbTransaction As IDbTransaction)

        'loop the pallet data and add up all the weight for each product
        Dim pallets As New vw_ProductIssuePallets(mSysArgs, mDbTransaction)
        ' The same filter is used both to read the packs and to clear their line links, so both
        ' act on one issue. Each returned row stands for one product issue pack, because its
        ' ProductIssuePackId is opened further down.
        Dim packsArguments As New vw_ProductIssuePallets.FilterArguments()
        packsArguments.ProductIssueId("=") = productIssueId
        Dim packsTable As DataTable = pallets.ListAsDataTable(packsArguments)

        'recreate productIssue lines
        'delete any current product issue lines
        'and insert the pack entities

        Dim pil As New ProductIssueLine(mSysArgs, mDbTransaction)
        ' Runs before the lines are deleted. Each pack record gets a new ProductIssueLineId
        ' further down once its new line is saved.
        pil.ClearProductIssuePackPILs(packsArguments, productIssueId)

        pil.EnforceDelete = True
        pil.DeleteRecordsByProductIssueId(productIssueId, False, True)

        ' One issue line is created per distinct ProductId among the pack rows. If the view
        ' returns no rows, the delete above leaves the issue with no lines at all.
        For Each rowGroup In (From x In packsTable Group By Key = x("ProductId") Into Group)

            Dim pi_line As New ProductIssueLine(mSysArgs, mDbTransaction)
            pi_line.ProductIssueId = rowGroup.Group(0).NzInt("ProductIssueId")
            pi_line.ProductId = rowGroup.Group(0).NzInt("ProductId")
            ' Quantity is the sum of the packs' Quantity values, converted to Integer.
            ' Convert.ToInt32 rounds a Decimal half to even, so a total of 2.5 gives 2 and 3.5
            ' gives 4.
            pi_line.Quantity = Convert.ToInt32((From y In rowGroup.Group Select y.NzDec("Quantity")).Sum)


            'add the estimated quantity for the issue line
            Dim seedYieldFilter As New vw_SeedYieldForProductIssueLine.FilterArguments()
            seedYieldFilter.ProductIssueId("=") = pi_line.ProductIssueId
            seedYieldFilter.ProductId("=") = pi_line.ProductId
            ' Yield settings are looked up per issue and product. Only the first returned row is
            ' used.
            Dim seedYieldData = New vw_SeedYieldForProductIssueLine(mSysArgs, mDbTransaction).ListAsDataTable(seedYieldFilter)
            If seedYieldData.Rows.Count > 0 Then
                ' FillByWeight: the estimate is the total pack weight plus MultiplicationFactor
                ' percent of it. For example, packs of 10 and 15 with a factor of 20 give 25 + 25
                ' × 0.2 = 30. The division by 100 happens before CDec converts the result.
                If CBool(seedYieldData.Rows(0)("FillByWeight")) Then
                    'if the packs are filled by weight then we use the pack weight
                    pi_line.EstimatedQuantity =
                        ((From y In rowGroup.Group Select y.NzDec("Weight")).Sum) +
                            (From y In rowGroup.Group Select y.NzDec("Weight")).Sum * CDec(seedYieldData.Rows(0)("MultiplicationFactor") / 100)
                Else
                    'otherwise we use the quantity
                    pi_line.EstimatedQuantity =
                    (pi_line.Quantity * (rowGroup.Group(0)("Weight"))) +
                        (pi_line.Quantity * (rowGroup.Group(0)("Weight")) * CDec(seedYieldData.Rows(0)("MultiplicationFactor") / 100))
                End If

            Else
                ' With no yield row, the estimate simply equals the summed quantity.
                pi_line.EstimatedQuantity = pi_line.Quantity
            End If

            ' The line is saved before its packs are touched so that pi_line.ID exists to link
            ' them to.
            Dim line_result As IMethodResult = pi_line.SaveRecord()
            If line_result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(line_result.ErrorMessage)
            End If
            For Each row In rowGroup.Group
                Dim piPack As New ProductIssuePack(mSysArgs, mDbTransaction)
                ' Each pack row is reopened as its own ProductIssuePack record, and an open
                ' failure aborts the whole rebuild.
                line_result = piPack.OpenRecord(row("ProductIssuePackId"))
                If line_result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(line_result.ErrorMessage)
                End If
                Dim iRPack As New InwardsReceiptPack(mSysArgs, mDbTransaction)
                Dim iRPFaargs As New InwardsReceiptPack.FilterArguments
                iRPFaargs.PackId("=") = piPack.PackId
                ' If an inwards receipt pack with the same PackId is found, the issue pack is
                ' linked to it. If the lookup fails, InwardsReceiptPackId keeps whatever value it
                ' already had.
                line_result = iRPack.OpenRecordByFilterArguments(iRPFaargs)
                If line_result.Result = IMethodResult.MethodResultStatus.Successful Then
                    piPack.InwardsReceiptPackId = iRPack.ID
                End If
                piPack.ProductIssueLineId = pi_line.ID
                piPack.SaveRecord()
                ' Only the result of this save is checked, and a failure throws.
                line_result = piPack.SaveRecord()
                If line_result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(line_result.ErrorMessage)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Allocates the given packs (and their pallets) to the issue or, with `removing`, takes them
    ''' off it. The list holds one row per pack, with the pallet's columns repeated on each row.
    ''' Errors are not thrown to the caller: they come back as an Error MethodResult carrying the
    ''' exception message.
    ''' </summary>
    Public Function IssuePalletsToPalletIssue(palletList As DataTable, productIssueId As Integer, deviceName As String, mSysArgs As ISystemArguments, removing As Boolean) As IMethodResult
        Dim newResult As IMethodResult
        Dim tranMan As TransactionManager
        Dim transHeader As TransHeader
        Dim packTransHeader As TransHeader
        Dim transPallet As TransPallet
        Dim transPack As TransPack = Nothing
        Dim transAction As DbTransaction = Nothing
        Dim dbConn As DbConnection = Nothing

        Try

            ' Raised before any connection exists. The catch therefore finds transAction Nothing
            ' and only builds the error result.
            If palletList.Rows.Count = 0 Then
                Throw New Exception("No packs on the selected pallet/bin(s) found for issuing")
            End If

            Dim startTime As Date = Date.UtcNow

            ' The cache started here is committed after the database commit, or dropped in the
            ' catch, so cached object events follow the transaction's outcome.
            mSysArgs.ObjectEvents.CacheStart()

            dbConn = mSysArgs.Db.CreateConnection()
            dbConn.Open()
            transAction = dbConn.BeginTransaction()

            ' Every header and process call below goes through this manager, which is bound to the
            ' one transaction.
            tranMan = New TransactionManager(mSysArgs, transAction)
            tranMan.UseBulkMethods = True

            'create the transaction header and pallet detail for the whole
            'transaction (ie: a note for possible rework)
            If removing Then
                ' Pallet changes and pack changes go on separate headers, so the two can be
                ' processed in different orders further down. Each pair of transaction types is
                ' picked by `removing`.
                transHeader = tranMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.DeAllocateStockToIssue, deviceName)
                packTransHeader = tranMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.DeAllocatePackToIssue, deviceName)
            Else
                transHeader = tranMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.AllocateStockToIssue, deviceName)
                packTransHeader = tranMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.AllocatePackToIssue, deviceName)

            End If


            ' Packs are grouped by PalletNumber text, and all pallet-level fields are taken from
            ' the group's first row. Rows with the same pallet number are therefore expected to
            ' agree on PalletId, facility, type and receipt.
            For Each palletGroupData In palletList.AsEnumerable().GroupBy(Function(dr) dr.NzStr("PalletNumber"))

                'create the necessary transaction pallet
                Dim firstPack = palletGroupData.First()
                Dim palletId As Integer = firstPack.NzInt("PalletId")
                Dim facilityId As Integer = firstPack.NzInt("FacilityId")
                Dim palletTypeId As Integer = firstPack.NzInt("PalletTypeId")
                Dim palletNumberString As String = firstPack.NzStr("PalletNumber")
                Dim fullPalletNumber As String = firstPack.NzStr("FullPalletNumber")
                Dim InwardsReceiptId As Integer = firstPack.NzInt("InwardsReceiptId")


                transPallet = transHeader.CreateTransPallet()

                'set the pallet on the transaction
                transPallet.PalletId = palletId
                transPallet.LookupField = palletNumberString
                With transPallet
                    ' Removing returns the pallet to Available, and allocating marks it Issued.
                    ' The same choice is made for each pack below.
                    transPallet.PalletStatusId = If(removing, PalletStatus.PalletStatusIndex.Available, PalletStatus.PalletStatusIndex.Issued)
                    .PalletTypeId = palletTypeId
                    .InwardsReceiptId = InwardsReceiptId
                    .FacilityId = facilityId
                    .DespatchId = -1
                    .FullPalletNumber = fullPalletNumber
                    .ProductIssueId = productIssueId
                End With

                ' Accumulates the group's pack weights into the pallet weight. For example, packs
                ' of 12.5, 10 and 7.5 give 30.
                Dim palletWeight As Decimal = 0.0
                'loop the packs in the pallet group
                For Each packData In palletGroupData
                    Dim packId As Integer = packData.NzInt("PackID")
                    Dim packFacilityId As Integer = packData.NzInt("PackFacilityId")
                    Dim packNumber As String = packData.NzStr("PackNumber")
                    Dim BatchId As Integer = packData.NzInt("BatchId")
                    ' These columns are cast straight to DateTime. A DBNull in any of them raises
                    ' an exception, which rolls back the whole issue.
                    Dim harvestDate As DateTime = packData("HarvestDate")
                    Dim bestBeforeDate As DateTime = packData("BestBeforeDate")
                    Dim displayUntilDate As DateTime = packData("DisplayUntilDate")
                    Dim packedOnDate As DateTime = packData("PackedOnDate")
                    Dim plantingId As Integer = packData.NzInt("PlantingId")
                    Dim productId As Integer = packData.NzInt("ProductId")
                    Dim weight As Decimal = packData.NzDec("Weight")

                    'add each pack to the pallet detail in the transaction
                    transPack = packTransHeader.CreateTransPack()

                    With transPack
                        .PackId = packId
                        .LookupField = packNumber
                        .PackedOnDate = packedOnDate
                        .BestBeforeDate = bestBeforeDate
                        .PackStatusId = If(removing, PackStatus.PackStatusIndex.Available, PackStatus.PackStatusIndex.Issued)
                        .ProductId = productId
                        .PlantingId = plantingId
                        .PalletId = palletId
                        .FacilityId = packFacilityId
                        .Weight = weight
                        .InwardsReceiptId = InwardsReceiptId
                        .ProductIssueId = productIssueId
                    End With

                    ' The weight is read back from the TransPack after being assigned, and the
                    ' total is set on the pallet once the group's loop finishes.
                    palletWeight = palletWeight + transPack.Weight
                    With transPack
                        .BatchId = BatchId
                        .DisplayUntilDate = displayUntilDate
                    End With
                Next

                'the pallets have all of the packs as lines and we can 
                'add the pallet weight
                transPallet.Weight = palletWeight

            Next

            'if removing we want to reverse the order.
            'ie: removing the packs and then the pallet so that the stock costing
            'will behave properly
            If removing Then
                ' transPack holds the last pack created, so a value here means the pack header
                ' received at least one pack.
                If transPack IsNot Nothing Then
                    Dim packTransactionPackage As New TransactionManagerProcessObjects(mSysArgs, transAction, packTransHeader)
                    tranMan.Process(packTransactionPackage)
                End If
                Dim transactionPackage As New TransactionManagerProcessObjects(mSysArgs, transAction, transHeader)
                tranMan.Process(transactionPackage)
            Else
                'process the transactions to the database
                Dim transactionPackage As New TransactionManagerProcessObjects(mSysArgs, transAction, transHeader)
                ' When allocating, pallets are processed before packs, the mirror of the removal
                ' order described above.
                tranMan.Process(transactionPackage)
                If transPack IsNot Nothing Then
                    Dim packTransactionPackage As New TransactionManagerProcessObjects(mSysArgs, transAction, packTransHeader)
                    tranMan.Process(packTransactionPackage)
                End If
            End If

            'if issuing Product  lose the  product issue line, remove from the product issue
            'and reallocate the product issue pil's
            Dim pil As New ProductIssueLine(mSysArgs, transAction)
            ' Runs on the same transaction after both headers are processed, so its read of the
            ' issue's packs comes after the pack changes have been written.
            UpdateProductIssueLines(productIssueId, palletList, removing, mSysArgs, transAction)


            ' Commit comes before the cache commit. A failure in the line rebuild therefore never
            ' reaches this point and is rolled back in the catch.
            transAction.Commit()

            mSysArgs.ObjectEvents.CacheObjectTypeCommit()

            newResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            mSysArgs.ObjectEvents.CacheDrop()
            If transAction IsNot Nothing Then
                ' Only rolled back if BeginTransaction was reached. The connection is closed in
                ' Finally whatever the outcome.
                transAction.Rollback()
            End If
            newResult = New MethodResult(IMethodResult.MethodResultStatus.Error, ex.Message)
        Finally
            If dbConn IsNot Nothing Then
                dbConn.Close()
            End If
            dbConn = Nothing
            transAction = Nothing
        End Try

        Return newResult

    End Function

    ''' <summary>
    ''' Split the dry weight on a pallet onto another bin
    ''' </summary>
    ''' <param name="newPalletId">The id of the new bin to move the weight onto</param>
    ''' <param name="newPalletNumberString">The new bin's pallet number</param>
    Public Shared Function SplitBin(ByVal sysArgs As ISystemArguments,
                                   ByVal issueFacilityId As Integer,
                                   ByRef weightToAllocate As Decimal,
                                   ByRef sourcePalletId As Integer,
                                   ByRef newPalletId As Integer,
                                   ByRef newPalletNumberString As String) As IMethodResult

        ' Starts as Successful. The catch replaces it only while it is still Successful, so an
        ' earlier specific error is kept.
        Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Dim transAction As DbTransaction
        Dim errorMessage As String = ""

        'if there is no weight, quit
        If (SourcePallet(sysArgs, sourcePalletId).PackWeight(False) - weightToAllocate) <= 0 Then Return result
        ' Cleared here so that CreateNewPallet supplies the new pallet's id.
        newPalletId = 0

        Dim transHeader As TransHeader
        Dim tranMan As TransactionManager
        Dim newPack As Pack
        Dim newPackLookupField As String = ""

        ' The Using block disposes the connection, and the Finally also closes it on both the
        ' success and error paths.
        Using dbConn As DbConnection = CType(sysArgs, SystemArguments).Db.CreateConnection()
            dbConn.Open()
            transAction = dbConn.BeginTransaction()

            Try
                'count down so as to pick up the partially
                'populated bin before the empty bins
                Dim weightLeft As Decimal = weightToAllocate
                Dim newPallet As New Pallet(sysArgs, transAction)

                'create a new pallet same type as the source pallet  & receiptId
                Dim SrcPallet As Pallet = SourcePallet(sysArgs, sourcePalletId, transAction)
                ' The new pallet copies the source's type, receipt, facility and alternate number,
                ' and starts as Available. Its id comes back in newPalletId, which is opened just
                ' after.
                If Not newPallet.CreateNewPallet(SrcPallet.PalletTypeId, errorMessage,
                                                 newPalletId, PalletStatus.PalletStatusIndex.Available, SrcPallet.InwardsReceiptId,
                                                 transAction, SrcPallet.FacilityId, "", "", "",
                                                 SrcPallet.AlternatePalletNumber, -1, "", False) Then
                    Throw New ApplicationException(errorMessage)
                End If

                newPallet.OpenRecord(newPalletId)

                ' SourcePallet builds a new Pallet on every access. The loop bound is read once,
                ' but each Packs(i) read below comes from a fresh load within the transaction.
                For i As Integer = SourcePallet(sysArgs, sourcePalletId, transAction).Packs.Count - 1 To 0 Step -1
                    ' Stops only when the remaining weight reaches exactly zero. Otherwise the
                    ' loop ends either at a split or after the first pack.
                    If weightLeft = 0 Then Exit For

                    Dim PackWeight As Decimal = SourcePallet(sysArgs, sourcePalletId, transAction).Packs(i).Weight
                    ' Whole packs move while they fit. For example, with 30 requested and packs of
                    ' 20 then 15 from the end: 20 moves, leaving 10; 15 does not fit, so a 10 kg
                    ' copy is split off and the source pack keeps 5.
                    If PackWeight <= weightLeft Then
                        'if this pack's weight fits in the newpallet, put it in
                        Dim moveResult As IMethodResult = newPallet.MovePackToPallet(newPallet.LookupField, SourcePallet(sysArgs, sourcePalletId, transAction).Packs(i).LookupField, errorMessage, transAction)

                        If moveResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(moveResult.ErrorMessage)
                        weightLeft = weightLeft - PackWeight
                    Else
                        'split pack
                        Dim CopiedPack As Pack

                        'copy the pack and adjust down the weight to the remaining weight
                        CopiedPack = New Pack(sysArgs, transAction)
                        newPack = SourcePallet(sysArgs, sourcePalletId, transAction).Packs(i)
                        ' The copy is created with weightLeft as its weight, and its lookup is
                        ' returned in newPackLookupField, which is what gets moved below.
                        If Not CopiedPack.CopyPack(newPack, newPackLookupField, errorMessage, weightLeft, transAction) Then
                            Throw New ApplicationException(errorMessage)
                        End If

                        '(Assumption - this copy function will also insert the transaction info from the copied record?)
                        'move the new pack into the newPallet
                        tranMan = New TransactionManager(sysArgs, transAction)
                        tranMan.UseBulkMethods = True
                        transHeader = tranMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.AdjustPack)
                        newPallet.FacilityId = SourcePallet(sysArgs, sourcePalletId, transAction).FacilityId
                        ' Given transHeader, the move is only recorded on it, and nothing is
                        ' written until Process runs below. The new pallet takes the source
                        ' facility before the move.
                        If Not newPallet.MovePacksToPallet(newPallet.LookupField, {newPackLookupField}.ToList, errorMessage,
                                                           myDbTransaction:=transAction, myTransHeader:=transHeader,
                                                           transType:=DorleZaConstants.TransTypeIndex.SplitPack) Then
                            Throw New ApplicationException(errorMessage)
                        End If

                        Dim transactionPackage As New TransactionManagerProcessObjects(sysArgs, transAction, transHeader)
                        ' The split move is written only here, through the AdjustPack header built
                        ' just above for this one pack.
                        tranMan.Process(transactionPackage)


                        ' then subtract the kilos for the partial pack from the source pallet
                        With CopiedPack
                            .OpenRecord(newPack.ID)
                            ' The CopiedPack object is reused to reopen the original pack by its
                            ' ID and reduce it to the remainder. Its save result is checked only
                            ' after receipting.
                            .Weight = PackWeight - weightLeft

                            result = .SaveRecord()

                        End With

                        ' After a split the requested weight is fully placed, so no further packs
                        ' are examined.
                        Exit For

                    End If
                Next

                'Receipt newpalleId to receiptId
                If SourcePallet(sysArgs, sourcePalletId, transAction).InwardsReceiptId > 0 Then
                    'it doesn't really matter which facility, since we move it to the issue facility after the split
                    Dim srcReceipt As New InwardsReceipt(sysArgs, transAction)
                    ' The new pallet is receipted to the receipt's destination facility first, and
                    ' is moved to the issue facility afterwards.
                    Dim availableInFacility As Integer = SourcePallet(sysArgs, sourcePalletId, transAction).InwardsReceipt.DestinationFacilityId
                    If Not srcReceipt.ReceiptPalletToFacility({newPallet.LookupField}.ToList(),
                                                              availableInFacility,
                                                              SourcePallet(sysArgs, sourcePalletId, transAction).InwardsReceiptId,
                                                              errorMessage, True, transAction) Then
                        Throw New ApplicationException("Unable to receipt pallet to facility: " + errorMessage)
                    End If
                End If

                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ' Thrown without a message when the earlier pack save failed. Because result
                    ' is no longer Successful, the catch keeps that save's error message.
                    Throw New ApplicationException()
                End If

                'why would we need to move the source pallet, let alone percolate the
                'change down to the packs?
                MovePalletToFacility(newPallet, newPalletId, issueFacilityId)

                ' Pallet lines are recalculated on a freshly opened source pallet, after its packs
                ' have moved or shrunk.
                result = SourcePallet(sysArgs, sourcePalletId, transAction).RecalculatePalletLines(SourcePallet(sysArgs, sourcePalletId, transAction).ID, transAction)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New ApplicationException(String.Format("Error updating pallet lines for pallet {0} : {1}", SourcePallet(sysArgs, sourcePalletId, transAction).LookupField, result.ErrorMessage))
                End If

                transAction.Commit()

                ' Unlike SplitPallet, this returns the lookup with a "New Pallet Number: " prefix.
                newPalletNumberString = "New Pallet Number: " + newPallet.LookupField

            Catch ex As Exception
                transAction.Rollback()

                If result.Result = IMethodResult.MethodResultStatus.Successful Then
                    result = New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to Split Pallet: " + ex.Message)
                End If
            Finally
                dbConn.Close()
            End Try
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Moves the listed pack numbers to a new pallet created from the source pallet, and returns
    ''' the new pallet's id and bare lookup through the ByRef arguments. An empty list returns
    ''' success without creating a pallet.
    ''' </summary>
    Public Shared Function SplitPallet(ByVal sysArgs As ISystemArguments,
                                       ByVal issueFacilityId As Integer,
                                       ByRef packsToMove As List(Of String),
                                       ByRef sourcePalletId As Integer,
                                       ByRef newPalletId As Integer,
                                       ByRef newPalletNumber As String) As IMethodResult

        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Dim newPallet As Pallet
        Dim transAction As DbTransaction
        Dim errorMessage As String = ""

        Dim transHeader As TransHeader

        'if there are no boxes in the movetoList, quit
        Dim selectedsl = From p As String In packsToMove
        If selectedsl.Count = 0 Then
            Return result
        End If

        Using dbConn As DbConnection = CType(sysArgs, SystemArguments).Db.CreateConnection()

            dbConn.Open()

            transAction = dbConn.BeginTransaction()

            Try

                newPallet = New Pallet(sysArgs, transAction)


                'New pallet named after existing pallet
                Dim oldPallet As New Pallet(sysArgs, transAction)
                Dim SrcPallet As Pallet = SourcePallet(sysArgs, sourcePalletId, transAction)
                ' Same pallet creation as in SplitBin, except that the source pallet's ID is
                ' passed where SplitBin passes -1.
                If Not newPallet.CreateNewPallet(SrcPallet.PalletTypeId, errorMessage,
                                                 newPalletId, PalletStatus.PalletStatusIndex.Available, SrcPallet.InwardsReceiptId,
                                                 transAction, SrcPallet.FacilityId, "", "", "",
                                                 SrcPallet.AlternatePalletNumber, SrcPallet.ID, "", False) Then
                    Throw New ApplicationException(errorMessage)
                End If

                'Hardcoded to insert transaction information after creating source transaction
                Dim tranMan As New TransactionManager(sysArgs, transAction)
                tranMan.UseBulkMethods = True
                transHeader = tranMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.AdjustPack)


                ' call movepackstopallet
                newPallet.OpenRecord(newPalletId)
                ' The move is only recorded on transHeader with the SplitPack type, and is written
                ' by the Process call that follows.
                If Not newPallet.MovePacksToPallet(newPallet.LookupField, packsToMove, errorMessage, myDbTransaction:=transAction, myTransHeader:=transHeader,
                                                   transType:=DorleZaConstants.TransTypeIndex.SplitPack) Then
                    Throw New ApplicationException(errorMessage)
                End If
                Dim transactionPackage As New TransactionManagerProcessObjects(sysArgs, transAction, transHeader)
                tranMan.Process(transactionPackage)


                ' Facility change happens after the move is processed, so it also reaches the
                ' packs just moved onto the new pallet.
                MovePalletToFacility(newPallet, newPalletId, issueFacilityId)


                transAction.Commit()

                newPalletNumber = newPallet.LookupField

            Catch ex As Exception
                transAction.Rollback()
                ' A failure replaces the Successful result with an Error result carrying the
                ' exception message, after rolling back.
                If result.Result = IMethodResult.MethodResultStatus.Successful Then
                    result = New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to Split Pallet: " + ex.Message)
                End If
            Finally
                dbConn.Close()
            End Try
        End Using

        Return result
    End Function
    ''' <summary>
    ''' Shared across every caller of the class. Each read of SourcePallet replaces it.
    ''' </summary>
    Private Shared _pallet As Pallet

    ''' <summary>
    ''' Returns a newly constructed Pallet on each read, so repeated reads in the split methods each
    ''' reload from the data store. An id of 0 returns a blank record from AddNew. A failed open
    ''' throws ApplicationException with the open error appended.
    ''' </summary>
    Public Shared ReadOnly Property SourcePallet(sysargs As ISystemArguments,
                                                 palletId As Integer,
                                                 Optional tran As DbTransaction = Nothing) As Pallet
        Get
            _pallet = New Pallet(sysargs, tran)
            With _pallet
                If palletId = 0 Then
                    .AddNew()

                Else
                    Dim openResult As IMethodResult = .OpenRecord(palletId)
                    If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        ' The shared field is cleared before throwing, so it does not keep the
                        ' pallet that failed to open.
                        _pallet = Nothing
                        Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + openResult.ErrorMessage)
                    End If
                End If
            End With

            Return _pallet
        End Get
    End Property

    ''' <summary>
    ''' Reopens the pallet by id so it works on the state left by the earlier moves. If its facility
    ''' differs from the issue facility, it saves the new facility on the pallet and then on each of
    ''' its packs; otherwise nothing is written. It uses whatever transaction the Pallet object was
    ''' built with.
    ''' </summary>
    Private Shared Sub MovePalletToFacility(pallet As Pallet, newPalletId As Integer, issueFacilityId As Integer)

        With pallet
            .OpenRecord(newPalletId)
            If .FacilityId <> issueFacilityId Then
                .FacilityId = issueFacilityId
                .SaveRecord()
                For Each pack In .Packs
                    pack.FacilityId = .FacilityId
                    pack.SaveRecord()
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Looks for a pallet used as a source for the given pallet;
    ''' if its status is available and it is in the same facility,
    ''' moves all the packs back to the source pallet and deletes the given pallet
    ''' </summary>
    Public Shared Sub CheckForSourcePalletAndReturnPacks(ByVal sysArgs As ISystemArguments,
                                        PalletId As Integer)
        ' The Pallet is built without a transaction argument. An open failure throws with a fixed
        ' message.
        Dim pallet As New Pallet(sysArgs)
        Dim errorMessage As String = ""
        Dim result = pallet.OpenRecord(PalletId)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Unable to open pallet")
        End If
        'if it has a source pallet, empty it.
        If pallet.SourcePalletId > 0 Then
            Dim srcPallet = pallet.SourcePallet
            ''if the source pallet is available
            If srcPallet.PalletStatusId = PalletStatus.PalletStatusIndex.Available AndAlso srcPallet.FacilityId = pallet.FacilityId Then
                ''then move all the packs back to the source pallet

                Dim packsQuery = BuildQuery(New Pack(sysArgs)) _
                    .Select(Of Pack)({"PackNumber"})
                Dim packFilter As New Pack.FilterArguments()
                packFilter.PalletId("=") = CInt(pallet.ID)
                ' Reads the PackNumber of every pack currently on this pallet, and the move takes
                ' that list of numbers with the source pallet's lookup as the target.
                Dim packsList = packsQuery.ExecuteToList(Of String)(String.Empty, packFilter, False)
                If Not pallet.MovePacksToPallet(srcPallet.LookupField, packsList, errorMessage) Then
                    Throw New Exception(errorMessage)
                End If
                ''then delete the emptied pallet
                If Not pallet.DeletePallet(pallet.ID, errorMessage) Then
                    Throw New Exception(errorMessage)
                End If
            End If
        End If
    End Sub

End Class
