' Handles a pallet's printed card data, its packs, and bulk status changes (activating, verifying
' and tipping pallets into a packrun). The status changes all follow the same path: they read the
' current pallets or rows, build a TransHeader of TransPallet and TransPack records through a
' TransactionManager on their own connection and transaction, process it, and commit. Object
' events are cached with CacheStart before the work, released with CacheObjectTypeCommit after the
' commit, and thrown away with CacheDrop on any exception. Failures come back as a failed
' MethodResult carrying the exception message instead of being thrown.
Imports System.Data.Common
Imports DorleZa.BusinessObjects.BinTippingHelper
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Returns the card rows for one pallet from vw_PalletCard, filtered by PalletID through a
    ''' generated WHERE clause. SupplierNo (the view's Alais column) is rewritten in place to have
    ''' the despatch-date code from GetDateCode added to it. Every returned row must therefore have
    ''' a non-null SupplierNo and DespatchDate, because CStr and CDate are applied to them directly.
    ''' </summary>
    Public Function GetPalletCardDs(nPalletId As Integer) As DataTable


        Dim SqlString As String =
        "SELECT     PalletNumber, PalletID, SupplierDescription, Product, UnitPerPack, Quantity, DespatchRef, DespatchDate, " &
        "CustomerDescription, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, Alais as SupplierNo, " &
        "GradeDescription, ProductColourDescription, DespatchDocComment " &
        "FROM vw_PalletCard "


        Dim alParams As List(Of IFilterParameter) = New List(Of IFilterParameter)
        Dim sWhereClause As String

        ' The single filter parameter drives both the WHERE text and the bound command parameter,
        ' so the two always agree.
        alParams.Add(New FilterParameter("PalletID", DbType.Int32, nPalletId))

        sWhereClause = Data.CreateWhereFromArrayList(alParams)

        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, alParams, SqlString, sWhereClause, "")
                Dim dtPalletList As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

                For Each dr As DataRow In dtPalletList.Rows
                    ' For example, a supplier number followed by a despatch date on the 25th
                    ' becomes that number plus the two-letter code GetDateCode builds for 25.
                    dr("SupplierNo") = CStr(dr("SupplierNo")) + (GetDateCode(CDate(dr("DespatchDate"))))

                Next

                Return dtPalletList
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Turns the day of the month into a two-part code made of DateSubstitution member names, one
    ''' for each digit. Only the day is used, so the month and year play no part. Each digit
    ''' character is converted to the enum member with that numeric value, and that member's name is
    ''' used.
    ''' </summary>
    Public Function GetDateCode(dtPackedDate As Date) As String
        Dim day As String = dtPackedDate.Day.ToString

        Dim sCode As String

        ' Single-digit days have no tens digit, so K stands in that position. For example, the 7th
        ' gives K followed by the name of member 7, and the 25th gives the name of member 2
        ' followed by the name of member 5.
        If day.Length = 1 Then
            sCode = Pallet.DateSubstitution.K.ToString
        Else
            sCode = CType(day.Substring(0, 1), Pallet.DateSubstitution).ToString
        End If

        ' The last character is always the units digit, whether the day has one or two digits.
        sCode += CType(day.Substring(day.Length - 1, 1), Pallet.DateSubstitution).ToString

        Return sCode

    End Function


    ''' <summary>
    ''' Returns the pallet's packs, taken from the global pallet-packs cache when possible and
    ''' otherwise loaded from the database. Each call either returns the cached list or builds a new
    ''' list.
    ''' </summary>
    Public ReadOnly Property Packs As List(Of Pack)
        Get
            Dim oPacks As List(Of Pack)

            ' The cache is read only when the registry setting UsePackCaching, the cache's own
            ' switch, and a cache entry for this pallet all hold. Writing to the cache (below)
            ' checks only the cache's switch.
            If Registry.AppReg(mSysArgs, mDbTransaction).UsePackCaching = True AndAlso Globals.PalletPacksCache.CachingEnabled AndAlso Globals.PalletPacksCache.IsPalletCached(CInt(ID)) Then
                oPacks = Globals.PalletPacksCache.GetPacksForPallet(CInt(ID))

                ' Cached packs may have been loaded under another transaction, so each one is
                ' attached to this pallet's transaction before it is returned.
                For Each oPack As Pack In oPacks
                    oPack.SetDbTransaction(mDbTransaction)
                Next
            Else
                Dim oPack As Pack
                ' The loader Pack is built with this pallet's transaction when there is one, so
                ' the read takes part in any open transaction.
                If Me.mDbTransaction Is Nothing Then
                    oPack = New Pack(Me.mSysArgs)
                Else
                    oPack = New Pack(Me.mSysArgs, Me.mDbTransaction)

                End If
                ' Packs are listed as at the current time.
                oPacks = oPack.ListAsPacksByPalletId(CInt(ID), Now)

                If Globals.PalletPacksCache.CachingEnabled Then
                    Globals.PalletPacksCache.CachePallet(CInt(ID), oPacks)
                End If
            End If

            Return oPacks

        End Get
    End Property

    ''' <summary>
    ''' Moves pallets between Packed and Instore, and moves their packs to the matching pack status.
    ''' Only pallets currently in the opposite status are changed. Any others among the given ids
    ''' are skipped without a message.
    ''' </summary>
    Public Function ActivatePallets(palletIds As List(Of Integer), status As PalletStatus.PalletStatusIndex) As IMethodResult
        Dim filteredPallets As New List(Of Pallet)
        Try
            Dim filteredPackStatus As PackStatus.PackStatusIndex


            ' An empty id list fails at once. A non-empty list whose pallets are all already in
            ' the target status returns success without opening a transaction.
            If palletIds.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "No pallet selected to activate.")
            Else
                filteredPallets = Me.ListAsPalletsByPalletIDs(palletIds)
            End If

            Dim statusToFilterFrom As PalletStatus.PalletStatusIndex

            ' Target Instore takes Packed pallets and sets their packs to Instore. Target Packed
            ' does the reverse. No other target status is mapped here.
            Select Case status
                Case PalletStatus.PalletStatusIndex.Instore
                    statusToFilterFrom = PalletStatus.PalletStatusIndex.Packed
                    filteredPackStatus = PackStatus.PackStatusIndex.Instore
                Case PalletStatus.PalletStatusIndex.Packed
                    statusToFilterFrom = PalletStatus.PalletStatusIndex.Instore
                    filteredPackStatus = PackStatus.PackStatusIndex.Packed
            End Select

            Dim palletsToActivate = filteredPallets.Where(Function(p) p.PalletStatusId = statusToFilterFrom).ToList

            If palletsToActivate.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            ' Object events raised during processing are held until the commit below, so that
            ' listeners never see changes that were later abandoned.
            mSysArgs.ObjectEvents.CacheStart()

            Using cn As DbConnection = mSysArgs.Db.CreateConnection()

                ' A separate connection and transaction are used instead of mDbTransaction, so the
                ' whole batch commits or fails as one unit on its own.
                Dim p_tran As DbTransaction = Nothing
                cn.Open()
                p_tran = cn.BeginTransaction()

                Dim tm As New TransactionManager(mSysArgs, p_tran)
                Dim th As TransHeader
                th = tm.CreateTransHeader(TransTypeIndex.MoveVariations, "")  ' MoveVariations so it does not export the pallet or pack tran rows to the live app.

                For Each APallet As Pallet In palletsToActivate
                    Dim tp As TransPallet
                    tp = th.CreateTransPallet()
                    tp.PalletId = CInt(APallet.ID)
                    tp.LookupField = APallet.LookupField
                    ' Each pallet gets the requested status, and its existing type, receipt,
                    ' facility, tipped packrun and number are copied across. DespatchId and
                    ' CreditNoteId are set to -1.
                    tp.PalletStatusId = CInt(status)
                    tp.PalletTypeId = APallet.PalletTypeId
                    tp.DespatchId = -1
                    tp.InwardsReceiptId = APallet.InwardsReceiptId
                    tp.FacilityId = APallet.FacilityId
                    tp.TippedPackrunId = APallet.TippedPackrunId
                    tp.FullPalletNumber = APallet.FullPalletNumber
                    tp.CreditNoteId = -1
                    ' One TransPack is added for every pack on the pallet, so all packs move
                    ' together with their pallet.
                    For Each APack As Pack In APallet.Packs
                        Dim tpack As TransPack
                        tpack = th.CreateTransPack
                        tpack.PalletId = CInt(APallet.ID)
                        tpack.PackStatusId = CInt(filteredPackStatus)
                        tpack.LookupField = APack.LookupField
                        tpack.PackId = CInt(APack.ID)

                    Next
                Next

                Dim tmpo As New TransactionManagerProcessObjects(mSysArgs, p_tran, th)
                ' Processing must happen before the commit. Any exception here skips the commit
                ' and the cache commit, and control goes to the catch.
                tm.Process(tmpo)


                p_tran.Commit()

            End Using

            mSysArgs.ObjectEvents.CacheObjectTypeCommit()

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


        Catch ex As Exception
            ' The held object events are discarded, so nothing is announced for a batch that did
            ' not commit.
            mSysArgs.ObjectEvents.CacheDrop()

            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Moves Proposed pallets to Instore and marks their packs Verified, using the same transaction
    ''' and event-caching steps as ActivatePallets. Pallets in any other status are skipped. An
    ''' empty id list fails with the same message ActivatePallets uses.
    ''' </summary>
    Public Function VerifyProposedPallets(palletIds As List(Of Integer)) As IMethodResult
        Dim filteredPallets As New List(Of Pallet)
        Try
            If palletIds.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "No pallet selected to activate.")
            Else
                filteredPallets = Me.ListAsPalletsByPalletIDs(palletIds)
            End If

            Dim statusToFilterFrom As PalletStatus.PalletStatusIndex


            statusToFilterFrom = PalletStatus.PalletStatusIndex.Proposed

            Dim palletsToActivate = filteredPallets.Where(Function(p) p.PalletStatusId = statusToFilterFrom).ToList

            ' If none of the pallets is Proposed, the call succeeds without writing anything.
            If palletsToActivate.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            mSysArgs.ObjectEvents.CacheStart()

            Using cn As DbConnection = mSysArgs.Db.CreateConnection()

                Dim p_tran As DbTransaction = Nothing
                cn.Open()
                p_tran = cn.BeginTransaction()

                Dim tm As New TransactionManager(mSysArgs, p_tran)
                Dim th As TransHeader
                th = tm.CreateTransHeader(TransTypeIndex.MoveVariations, "")  ' MoveVariations so it does not export the pallet or pack tran rows to the live app.

                For Each APallet As Pallet In palletsToActivate
                    Dim tp As TransPallet
                    tp = th.CreateTransPallet()
                    tp.PalletId = CInt(APallet.ID)
                    tp.LookupField = APallet.LookupField
                    tp.PalletStatusId = CInt(PalletStatus.PalletStatusIndex.Instore)
                    tp.PalletTypeId = APallet.PalletTypeId
                    tp.DespatchId = -1
                    tp.InwardsReceiptId = APallet.InwardsReceiptId
                    tp.FacilityId = APallet.FacilityId
                    tp.TippedPackrunId = APallet.TippedPackrunId
                    tp.FullPalletNumber = APallet.FullPalletNumber
                    tp.CreditNoteId = -1
                    For Each APack As Pack In APallet.Packs
                        Dim tpack As TransPack
                        tpack = th.CreateTransPack
                        tpack.PalletId = CInt(APallet.ID)
                        tpack.PackStatusId = CInt(PackStatus.PackStatusIndex.Verified)
                        tpack.LookupField = APack.LookupField
                        tpack.PackId = CInt(APack.ID)

                    Next
                Next

                Dim tmpo As New TransactionManagerProcessObjects(mSysArgs, p_tran, th)
                tm.Process(tmpo)


                p_tran.Commit()

            End Using

            mSysArgs.ObjectEvents.CacheObjectTypeCommit()

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


        Catch ex As Exception
            mSysArgs.ObjectEvents.CacheDrop()

            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Tips the packs listed in palletList into a packrun. Each row is one pack and also carries
    ''' its pallet's fields. Pallet records go into a TipBin header and pack records into a
    ''' BulkPackReturnProduct header, and both are processed in one transaction followed by
    ''' pallet-line recalculation. The date and boolean columns (HarvestDate, BestBeforeDate,
    ''' DisplayUntilDate, PackedOnDate, Reprint, Contract) are converted directly, so they must not
    ''' be null.
    ''' </summary>
    Public Function TipPalletsToPackrun(palletList As DataTable, packrunId As Integer,
                                        Optional useBinTipWeight As Boolean = False,
                                        Optional weight As Decimal = 0,
                                        Optional preValidated As Boolean = False, Optional deviceName As String = "") As IMethodResult

        Dim tm As TransactionManager
        Dim th, thReason As TransHeader
        Dim tp As TransPallet
        Dim tpp As TransPack = Nothing
        Dim result As IMethodResult
        Dim tran As DbTransaction = Nothing
        Dim conn As DbConnection = Nothing

        Try
            If palletList.Rows.Count = 0 Then
                Throw New Exception("No packs on the selected pallet/bin(s) found for tipping")
            End If

            ' The log entry is filled in now but is saved, with its run time, only after a
            ' successful commit.
            Dim appLog As New AppLog(mSysArgs, mDbTransaction)
            appLog.AddNew()
            appLog.AppLogType = "Transaction"
            appLog.AppLogKey = "TipBins"
            appLog.AppLogMessage = "Bin tip transaction"
            Dim datStart As DateTime = DateTime.UtcNow

            ' Callers that have already run BinTipValidator can pass preValidated to skip
            ' repeating the check. A failed validation result is returned unchanged, before any
            ' transaction is opened.
            If Not preValidated Then
                result = BinTipValidator.ValidateBinsToTip(mSysArgs, palletList, packrunId)

                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return result
                End If
            End If

            mSysArgs.ObjectEvents.CacheStart()

            conn = mSysArgs.Db.CreateConnection
            conn.Open()
            tran = conn.BeginTransaction

            ' When the registry asks for it, the market holds on every listed pallet are checked
            ' against the packrun's market. The tip is stopped if any hold row's MarketId equals
            ' the packrun's MarketId.
            If Registry.AppReg(Me.mSysArgs).MarketValidationOnPackrun = True Then
                Dim oPackrun As New Packrun(mSysArgs, mDbTransaction)
                oPackrun.OpenRecord(packrunId)

                Dim facs As New vw_PalletMarketHolds.FilterArguments

                facs.PalletIds("=") = (From x As DataRow In palletList.AsEnumerable Select x.NzInt("PalletId")).ToList

                Dim dt As DataTable = New vw_PalletMarketHolds(Me.mSysArgs, mDbTransaction).ListAsDataTable(facs)

                For Each r As DataRow In dt.Rows
                    If r.NzInt("MarketId") = oPackrun.MarketId Then
                        Throw New Exception("Market Holds on the scanned Pallets do not match the requirements on the Packrun")
                    End If
                Next
            End If

            tm = New TransactionManager(mSysArgs, tran)
            ' Bulk methods are switched on for this manager, which processes both headers.
            tm.UseBulkMethods = True
            th = tm.CreateTransHeader(TransTypeIndex.TipBin, deviceName)
            thReason = tm.CreateTransHeader(TransTypeIndex.BulkPackReturnProduct, deviceName)

            ' the grouping here will condense multiple bins with the same pallet number (ie box and bin pallets) into one pallet record
            For Each palletGroup As IGrouping(Of String, DataRow) In palletList.AsEnumerable.GroupBy(Function(dr) dr.NzStr(DISPLAY_FIELDNAME))
                ' The first row of each group supplies the pallet-level fields. Rows in the same
                ' group are expected to share them.
                Dim oFirstPallet As DataRow = palletGroup.First

                Dim nPalletId = oFirstPallet.NzInt("PalletId")
                Dim nFacilityId = oFirstPallet.NzInt("FacilityId")
                Dim nPalletTypeId = oFirstPallet.NzInt("PalletTypeId")
                Dim strPalletNumber = oFirstPallet.NzStr(DISPLAY_FIELDNAME)
                Dim strFullPalletNumber = oFirstPallet.NzStr("FullPalletNumber")
                Dim nInwardsReceiptId = oFirstPallet.NzInt("InwardsReceiptId")
                Dim nSortOrder = oFirstPallet.NzInt("SortOrder")

                tp = th.CreateTransPallet()
                tp.PalletId = nPalletId
                tp.LookupField = strPalletNumber
                tp.PalletStatusId = CInt(PalletStatus.PalletStatusIndex.Tipped)
                tp.PalletTypeId = nPalletTypeId
                tp.InwardsReceiptId = nInwardsReceiptId
                tp.TippedPackrunId = packrunId
                tp.SortOrder = nSortOrder
                tp.FacilityId = nFacilityId
                tp.DespatchId = -1
                tp.FullPalletNumber = strFullPalletNumber
                ' The pallet's weight is the sum of the weights of its packs, worked out in the
                ' loop below.
                Dim totalWeight As Decimal = 0D

                For Each oPack As DataRow In palletGroup
                    Dim nPackId As Integer
                    Dim sPackNumber As String
                    Dim nPackFacilityId As Integer

                    nPackId = oPack.NzInt("PackID")
                    nPackFacilityId = oPack.NzInt("PackFacility")
                    sPackNumber = oPack.NzStr("PackNumber")
                    Dim nBatchId As Integer = oPack.NzInt("BatchId")

                    Dim dtHarvest As Date = CDate(oPack("HarvestDate"))
                    Dim dtBestBefore As Date = CDate(oPack("BestBeforeDate"))
                    Dim dtDisplayUntil As Date = CDate(oPack("DisplayUntilDate"))
                    Dim dtPacked As Date = CDate(oPack("PackedOnDate"))
                    Dim nPackJobID As Integer = oPack.NzInt("PackJobID")
                    Dim nPlantingID As Integer = oPack.NzInt("PlantingID")
                    Dim nProductID As Integer = oPack.NzInt("ProductId")
                    Dim dWeight As Decimal = oPack.NzDec("Weight")
                    Dim nPackedOrderLineID As Integer = oPack.NzInt("PackedOrderLineID")
                    Dim nReasonForLossId As Integer = oPack.NzInt("ReasonForLossID")
                    Dim dWriteOffValue As Decimal = oPack.NzDec("WriteOffValue")

                    Dim bReprint As Boolean = CBool(oPack("Reprint"))
                    Dim bContract As Boolean = CBool(oPack("Contract"))

                    ' Pack records go to the reason header, not the pallet header, so they are
                    ' processed in a second pass.
                    tpp = thReason.CreateTransPack()
                    With tpp
                        .PackId = nPackId
                        .LookupField = sPackNumber
                        .PackedOnDate = dtPacked
                        .BestBeforeDate = dtBestBefore
                        .PackStatusId = PackStatus.PackStatusIndex.Tipped
                        .ProductId = nProductID
                        .PackJobId = nPackJobID
                        .PlantingId = nPlantingID
                        .PalletId = nPalletId
                        .PackrunId = packrunId
                        .PackedOrderLineId = nPackedOrderLineID
                        .ReasonForLossId = nReasonForLossId
                        .WriteOffValue = dWriteOffValue
                        .Reprint = bReprint
                        .Contract = bContract
                        .FacilityId = nPackFacilityId
                        ' With useBinTipWeight, every pack gets the same weight argument, so a
                        ' pallet with 3 packs and a weight of 100 totals 300. Otherwise each row's
                        ' own Weight is used, so packs of 12.5 and 10 total 22.5.
                        If useBinTipWeight Then
                            .Weight = weight
                        Else
                            .Weight = dWeight
                        End If
                        totalWeight += .Weight
                        .BatchId = nBatchId
                        .DisplayUntilDate = dtDisplayUntil

                    End With
                Next
                tp.Weight = totalWeight

            Next

            ' Pallets are processed before packs, so the pack records apply to pallets that are
            ' already Tipped.
            Dim tmpo As New TransactionManagerProcessObjects(Me.mSysArgs, tran, th)
            tm.Process(tmpo)

            ' tpp is set only if at least one pack record was created, which makes this guard
            ' against an empty reason header.
            If tpp IsNot Nothing Then
                Dim tmpp2 As New TransactionManagerProcessObjects(Me.mSysArgs, tran, thReason)
                tm.Process(tmpp2)
            End If

            Dim pr As New Packrun(mSysArgs, tran)
            ' The packrun is flagged as not exported, so its newly tipped content is picked up
            ' again.
            pr.UpdateExportedToGardeLinStatus(packrunId, False)

            ' Pallet lines are recalculated for every tipped pallet inside the same transaction. A
            ' failure is rethrown so that the catch rolls back the whole tip.
            For Each tpallet As TransPallet In th.TransPallet
                result = RecalculatePalletLines(tpallet.PalletId, tran)

                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(result.ErrorMessage)
                End If
            Next

            If Registry.AppReg(SysArgs, tran).SendInwardsReceiptsTippedHistory = True Then
                SetPalletsUnexportedForTippedHistory(tran, packrunId).ThrowIfError()
            End If

            tran.Commit()
            ' Clearing tran after the commit stops the catch from calling Rollback on a committed
            ' transaction if the cache commit or the log save fails later.
            tran = Nothing
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()

            appLog.ExecutionTimeSeconds = CDec((DateTime.UtcNow - datStart).TotalSeconds)
            appLog.SaveRecord()
            appLog = Nothing

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            mSysArgs.ObjectEvents.CacheDrop()
            If tran IsNot Nothing Then tran.Rollback()
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        Finally
            ' The connection is closed on every path, including the early return after failed
            ' validation, when conn is still Nothing.
            If conn IsNot Nothing Then conn.Close()
            conn = Nothing
            tran = Nothing
        End Try

    End Function

End Class
