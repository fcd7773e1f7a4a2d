' Untips pallets and their packs from a packrun in one database transaction, and builds grid
' tables of despatched, tipped and allocated pallets. Untipping groups the input rows by pallet
' number, checks that each pallet and pack is tipped, and adds one pallet record and one pack
' record per row under two transaction headers. It then processes the pallet header, then the pack
' header, resets the packrun's export status, optionally recomputes fair trade and marks pallets
' unexported for tipped history. The object event cache is started first, then committed only
' after the database commit or dropped on any exception. The tipped and allocated fetches return
' several SQL rows per pallet and merge them into one row by summing counts and weights onto the
' row with the most packs.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Data.Common
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Expects one row per pack, with the pallet columns repeated on every row of that pallet.
    ''' Returns an empty success result, or a Failed result carrying the exception message. Any
    ''' exception skips the commit, so no part of the batch is saved.
    ''' </summary>
    Public Function UntipPalletsFromPackrun(palletList As DataTable, packrunId As Integer, Optional deviceName As String = "") As IMethodResult
        Try
            ' Must pair with CacheObjectTypeCommit after the commit or with CacheDrop in the
            ' Catch, so cached object events are raised only for saved work.
            mSysArgs.ObjectEvents.CacheStart()
            Using tran = mSysArgs.Db.CreateConnection()
                Dim mDbTransaction As DbTransaction = Nothing
                tran.Open()
                mDbTransaction = tran.BeginTransaction()
                Dim tm As TransactionManager = New TransactionManager(mSysArgs, mDbTransaction) With {.UseBulkMethods = True}
                ' Pallets and packs get separate headers so they can be processed as two batches
                ' in a fixed order after the loop.
                Dim untipTrans = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.UntipPallet, deviceName)
                Dim untipPackTrans = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.UntipPack, deviceName)
                Dim cptTran As TransPallet
                Dim cppDtl As TransPack = Nothing

                ' Pallet-level values are read from the first row of each group, so they must
                ' match across that pallet's rows. For example, three rows with pallet number P1
                ' give one TransPallet and three TransPacks.
                For Each groupByRow In palletList.AsEnumerable.GroupBy(Function(dr) dr.NzStr("PalletNumber"))
                    Dim firstRow = groupByRow.First
                    Dim palletId = firstRow.NzInt("PalletId")
                    Dim facilityId = firstRow.NzInt("FacilityId")
                    Dim palletTypeId = firstRow.NzInt("PalletTypeId")
                    Dim palletNumber = firstRow.NzStr("PalletNumber")
                    Dim fullPalletNumber = firstRow.NzStr("FullPalletNumber")
                    Dim inwardsReceiptId = firstRow.NzInt("InwardsReceiptId")
                    Dim allocatedPackrunId = firstRow.NzInt("AllocatedPackrunId")
                    Dim palletStatusId = firstRow.NzInt("PalletStatusId")
                    Dim sortOrder = firstRow.NzInt("SortOrder")

                    ' Throwing here aborts the whole batch, because nothing is processed until the
                    ' loop ends.
                    If palletStatusId <> PalletStatus.PalletStatusIndex.Tipped Then
                        Throw New Exception(String.Format("Pallet {0} must be tipped to be untipped.", palletNumber))
                    End If

                    cptTran = untipTrans.CreateTransPallet()
                    cptTran.PalletId = palletId
                    cptTran.LookupField = palletNumber
                    With cptTran
                        ' A pallet that still has an allocated packrun goes back to Allocated,
                        ' otherwise to Packed. For example, AllocatedPackrunId 0 gives Packed.
                        If allocatedPackrunId > 0 Then
                            .PalletStatusId = PalletStatus.PalletStatusIndex.Allocated
                        Else
                            .PalletStatusId = PalletStatus.PalletStatusIndex.Packed
                        End If
                        .PalletTypeId = palletTypeId
                        .InwardsReceiptId = inwardsReceiptId
                        .TippedPackrunId = packrunId
                        .SortOrder = sortOrder
                        .FacilityId = facilityId
                        .DespatchId = -1
                        .FullPalletNumber = fullPalletNumber

                        ' Pallet weight is rebuilt from its packs. For example, packs of 10.5 and
                        ' 12 give 22.5.
                        Dim palletWeight As Decimal = 0
                        For Each packrow In groupByRow
                            Dim packId = packrow.NzInt("PackID")
                            Dim packFacility = packrow.NzInt("PackFacility")
                            Dim packStatusId = packrow.NzInt("PackStatusID")
                            Dim packNumber = packrow.NzStr("PackNumber")
                            Dim batchId = packrow.NzInt("BatchId")
                            ' Unlike the Nz reads, these date and boolean columns are cast
                            ' directly, so each must hold a value; a DBNull makes the cast throw
                            ' and fails the untip.
                            Dim harvestDate As Date = packrow("HarvestDate")
                            Dim bestBeforeDate As Date = packrow("BestBeforeDate")
                            Dim displayUntilDate As Date = packrow("DisplayUntilDate")
                            Dim packedOnDate As Date = packrow("PackedOnDate")
                            Dim packJobId = packrow.NzInt("PackJobID")
                            Dim plantingId = packrow.NzInt("PlantingID")
                            Dim productId = packrow.NzInt("ProductId")
                            Dim packWeight = packrow.NzDec("Weight")
                            Dim packedOrderLineId = packrow.NzInt("PackedOrderLineID")
                            Dim reasonForLossId = packrow.NzInt("ReasonForLossID")
                            Dim writeOffValue = packrow.NzDec("WriteOffValue")
                            Dim reprint As Boolean = packrow("Reprint")
                            Dim contract As Boolean = packrow("Contract")

                            ' One untipped pack on a pallet fails the whole call, not just that
                            ' pallet.
                            If packStatusId <> PackStatus.PackStatusIndex.Tipped Then
                                Throw New Exception(String.Format("Pack {0} on pallet {1} must be tipped to be untipped.", packNumber, palletNumber))
                            End If

                            cppDtl = untipPackTrans.CreateTransPack()
                            cppDtl.PackId = packId
                            cppDtl.LookupField = packNumber
                            cppDtl.PackedOnDate = packedOnDate
                            cppDtl.BestBeforeDate = bestBeforeDate
                            ' Untipped packs return to PackedAndSold, while keeping their pallet,
                            ' facility and the given packrun id.
                            cppDtl.PackStatusId = PackStatus.PackStatusIndex.PackedAndSold
                            cppDtl.ProductId = productId
                            cppDtl.PackJobId = packJobId
                            cppDtl.PlantingId = plantingId
                            cppDtl.PalletId = palletId
                            cppDtl.PackrunId = packrunId
                            cppDtl.PackedOrderLineId = packedOrderLineId
                            cppDtl.ReasonForLossId = reasonForLossId
                            cppDtl.WriteOffValue = writeOffValue
                            cppDtl.Reprint = reprint
                            cppDtl.Contract = contract
                            cppDtl.FacilityId = facilityId
                            cppDtl.Weight = packWeight
                            cppDtl.BatchId = batchId
                            cppDtl.DisplayUntilDate = displayUntilDate

                            ' Adds the weight after it has been copied onto the pack record, so
                            ' the pallet total matches the pack records.
                            palletWeight += cppDtl.Weight
                        Next
                        cptTran.Weight = palletWeight
                    End With

                Next

                ' Pallet changes are processed before pack changes, both inside the same database
                ' transaction.
                Dim cpHTranMngr As New TransactionManagerProcessObjects(mSysArgs, mDbTransaction, untipTrans)
                tm.Process(cpHTranMngr)

                ' Each group holds at least one row and each row makes a pack record, so cppDtl
                ' stays Nothing only when palletList is empty. In that case the pack header is
                ' never processed.
                If Not cppDtl Is Nothing Then
                    Dim cppTranMngr As New TransactionManagerProcessObjects(mSysArgs, mDbTransaction, untipPackTrans)
                    tm.Process(cppTranMngr)
                End If

                ' The packrun's tipped contents have changed, so its export status is reset to
                ' False inside the same transaction.
                Dim packrun As New Packrun(mSysArgs, mDbTransaction)
                packrun.UpdateExportedToGardeLinStatus(packrunId, False)

                ' Only a packrun already marked fair trade is re-evaluated, so this step can keep
                ' or clear the flag but never set it.
                If Registry.AppReg(SysArgs, mDbTransaction).UseFairTrade Then
                    Dim fairTradePackrun As New Packrun(SysArgs, mDbTransaction)
                    fairTradePackrun.OpenRecord(packrunId).ThrowIfError()
                    If fairTradePackrun.FairTrade Then
                        fairTradePackrun.FairTrade = PackrunHelper.IsTippedOrAllocatedFairTrade(SysArgs, mDbTransaction, packrunId, False)
                        fairTradePackrun.SaveRecord.ThrowIfError()
                    End If
                End If

                ' Runs before the commit, so a failure here also leaves the untip unsaved.
                If Registry.AppReg(SysArgs, mDbTransaction).SendInwardsReceiptsTippedHistory Then
                    SetPalletsUnexportedForTippedHistory(mDbTransaction, packrunId).ThrowIfError()
                End If

                ' Commit is the last database step, and nothing before it is saved if a later step
                ' throws.
                mDbTransaction.Commit()
            End Using
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            Return New MethodResult()

        Catch ex As Exception
            mSysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Finds every pallet whose TippedPackrunId equals the packrun and bulk sets ExportedOverApi to
    ''' False. The query uses the caller's transaction, so it sees that transaction's uncommitted
    ''' changes.
    ''' </summary>
    Public Function SetPalletsUnexportedForTippedHistory(tran As DbTransaction, packrunId As Integer) As IMethodResult
        Dim palletQuery = RadQueryBuilderUtils.BuildQuery(New Pallet(mSysArgs, tran)).Select(Of Pallet)("PalletId").InnerJoin(Of Pallet)(New Packrun, "PackrunId", "TippedPackrunId")

        Dim filterArgs = New Pallet.FilterArguments
        filterArgs.TippedPackrunId("=") = packrunId
        ' Column 0 of the query is the selected PalletId.
        Dim palletIds = palletQuery.ExecuteToList(Of Integer)(0, filterArgs, False)

        Dim updateResult = New Pallet(mSysArgs, tran).BulkUpdateFields(palletIds, True, New BulkUpdateField("ExportedOverApi", False))

        Return updateResult
    End Function


    ''' <summary>
    ''' The where clause uses only despatchId, and args reach only CreateCommand. Joining
    ''' DespatchPack limits packs to those on this despatch. TareWeight is pallet tare plus handling
    ''' unit tare per distinct pack. For example, a tare of 20 plus 0.5 × 40 packs gives 40, and
    ''' GrossWeight is the summed pack weight plus 40.
    ''' </summary>
    Public Function FetchDespatchedPalletsDatatable(args As FilterArguments, despatchId As Integer) As DataTable
        'BUILD WHERE CLAUSE
        Dim whereClause As String = " WHERE Despatch.DespatchId = " & despatchId.ToString

        Using cmd = Data.CreateCommand(mDb, mDbTransaction, args, "SELECT Pallet.PalletId, Despatch.DespatchID, Pallet.PalletNumber As [Pallet Number], Product.ProductCode As [Product Code], Product.ProductDescription As [Product Description], Product.ProductCode + Product.ProductDescription AS Product, SUM(Pack.Weight) AS [Pack Weight], COUNT(Pack.PackID) AS PackCount, SUM(Pack.Weight) AS NetWeight, PalletType.PalletTypeDescription AS [Pallet Type], PalletType.TareWeight + HandlingUnit.TareWeight * COUNT(DISTINCT Pack.PackID) AS TareWeight, SUM(Pack.Weight) + (PalletType.TareWeight + HandlingUnit.TareWeight * COUNT(DISTINCT Pack.PackID)) AS GrossWeight, Product.InwardsProduct FROM Pallet INNER JOIN DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId INNER JOIN Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN DespatchPack ON Pack.PackID = DespatchPack.PackId AND Despatch.DespatchID = DespatchPack.DespatchId INNER JOIN Product ON Pallet.ProductId = Product.ProductId INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId ", whereClause, " ORDER BY Pallet.PalletNumber", "GROUP BY Pallet.PalletId, Despatch.DespatchID, Pallet.PalletNumber, Product.ProductCode, Product.ProductDescription, Despatch.DespatchID, Pallet.PalletNumber, Product.ProductCode, Product.ProductDescription, Product.ProductCode + Product.ProductDescription, PalletType.PalletTypeDescription, Product.InwardsProduct, HandlingUnit.TareWeight, PalletType.TareWeight")
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function


    ''' <summary>
    ''' The SQL also groups by supplier code and FillByWeight, so a pallet with packs from two
    ''' suppliers comes back as two rows. The loop below merges them. Pack Weight sums
    ''' Product.Weight per joined row when the packrun's TippedWeightFromProduct is 1, and
    ''' Pack.Weight otherwise. Tip Time is the latest TransPallet time for the pallet and packrun
    ''' with transaction type 4.
    ''' </summary>
    Public Function FetchTippedPalletsDatatable(args As FilterArguments) As DataTable
        Dim whereClause As String = CreateWhereFromArrayList(args)

        Using cmd = Data.CreateCommand(mDb, mDbTransaction, args, "SELECT Pallet.PalletId, Pallet.TippedPackrunId, Pallet.PalletNumber AS [Pallet Number], Pallet.AlternatePalletNumber AS [Alternate Pallet Number], Product.ProductCode AS [Product Code], Product.ProductDescription AS [Product Description], Product.ProductCode + '-' + Product.ProductDescription AS Product, PalletType.PalletTypeDescription AS [Pallet Type], PalletStatus.PalletStatusDescription AS [Pallet Status], CASE Packrun.TippedWeightFromProduct WHEN 1 THEN SUM(Product .Weight) ELSE SUM(Pack.Weight) END AS [Pack Weight], COUNT(DISTINCT Pack.PackID) AS PackCount, SUM(Pack.Weight) AS NetWeight, PalletType.TareWeight + SUM(HandlingUnit.TareWeight) AS TareWeight, SUM(Pack.Weight) + PalletType.TareWeight + SUM(HandlingUnit.TareWeight) AS GrossWeight, (SELECT        MAX(TransPallet.CreatedDateTime) AS Expr1 FROM TransPallet INNER JOIN TransHeader ON TransPallet.TransHeaderID = TransHeader.TransHeaderId WHERE (TransPallet.PalletID = Pallet.PalletId) AND (TransPallet.TippedPackrunId = Packrun.PackrunId) AND (TransHeader.TransTypeId = 4)) AS 'Tip Time', Product.InwardsProduct, Supplier.SupplierCode, HandlingUnit.FillByWeight FROM Pallet INNER JOIN PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN Product ON Pallet.ProductId = Product.ProductId INNER JOIN Packrun ON Pallet.TippedPackrunId = Packrun.PackrunId INNER JOIN HandlingUnit INNER JOIN Product AS Product_1 ON HandlingUnit.HandlingUnitId = Product_1.HandlingUnitId INNER JOIN Pack ON Product_1.ProductId = Pack.ProductID ON Pallet.PalletId = Pack.PalletID INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId", whereClause, " ORDER BY Pallet.PalletNumber", " GROUP BY Pallet.PalletId, Pallet.PalletNumber, Product.ProductCode, Product.ProductDescription, PalletStatus.PalletStatusDescription, PalletType.PalletTypeDescription, Pallet.TippedPackrunId, Packrun.TippedWeightFromProduct, PalletType.TareWeight, Packrun.PackrunId, Product.InwardsProduct, Supplier.SupplierCode, Pallet.AlternatePalletNumber, HandlingUnit.FillByWeight")
            Dim dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            ' Clone copies only the schema, so result starts empty and receives one merged row per
            ' pallet.
            Dim result = dt.Clone

            For Each palletGroup In dt.AsEnumerable.GroupBy(Function(x) x("PalletId"))
                ' The row with the highest PackCount supplies the columns that are not summed,
                ' such as SupplierCode. For example, rows of 30 and 10 packs become one row with
                ' the first row's supplier and PackCount 40.
                Dim largestPackGroups = palletGroup.OrderByDescending(Function(sg) CDec(sg("PackCount")))

                ' The ordering is deferred and re-sorts on every ElementAtOrDefault call. It still
                ' returns the same row after this write, because the stored total is never smaller
                ' than any row's count. The rows in dt are changed in place before their values
                ' are copied.
                largestPackGroups.ElementAtOrDefault(0).Item("PackCount") = palletGroup.Sum(Function(g) CDec(g("PackCount")))
                largestPackGroups.ElementAtOrDefault(0).Item("NetWeight") = palletGroup.Sum(Function(g) CDec(g("NetWeight")))
                largestPackGroups.ElementAtOrDefault(0).Item("TareWeight") = palletGroup.Sum(Function(g) CDec(g("TareWeight")))
                largestPackGroups.ElementAtOrDefault(0).Item("GrossWeight") = palletGroup.Sum(Function(g) CDec(g("GrossWeight")))
                largestPackGroups.ElementAtOrDefault(0).Item("Pack Weight") = palletGroup.Sum(Function(g) CDec(g("Pack Weight")))
                ' ItemArray copies the values, so the new row in result is separate from the row
                ' in dt.
                result.Rows.Add(largestPackGroups.ElementAtOrDefault(0).ItemArray)
            Next


            ' The mapping tells the helper which result columns hold the pallet number, quantity
            ' and weight, so it can put original pallet numbers in place of current ones.
            If Registry.AppReg(mSysArgs).ShowOriginalPalletsV2 Then
                Dim mapping As New Dictionary(Of OriginalPalletNumberHelper.ValueFields, String)

                mapping.Add(OriginalPalletNumberHelper.ValueFields.PalletNumber, "Pallet Number")
                mapping.Add(OriginalPalletNumberHelper.ValueFields.Quantity, "PackCount")
                mapping.Add(OriginalPalletNumberHelper.ValueFields.Weight, "Pack Weight")

                result = OriginalPalletNumberHelper.ReplaceWithOriginalPalletNumbers(mSysArgs, result, "PalletId", mapping)
            End If


            Return result
        End Using
    End Function

    ''' <summary>
    ''' Selects pallets through AllocatedPackrunId rather than TippedPackrunId. Quantity counts
    ''' distinct packs, and Net Weight sums pack weights.
    ''' </summary>
    Public Function FetchAllocatedPalletsDataTable(args As FilterArguments) As DataTable
        Dim whereClause As String = CreateWhereFromArrayList(args)

        ' Grouping by supplier code can split one pallet across several rows, and the loop below
        ' merges them again.
        Using cmd = Data.CreateCommand(mDb, mDbTransaction, args, "SELECT Pallet.PalletId, Pallet.PalletNumber AS [Pallet Number], Pallet.AlternatePalletNumber AS [Alternate Pallet Number], SUM(Pack.Weight) AS [Net Weight], Product.ProductDescription AS Product, PalletType.PalletTypeCode AS [Pallet Type], PalletStatus.PalletStatusID, PalletStatus.PalletStatusDescription AS [Pallet Status], Supplier.SupplierCode, COUNT(DISTINCT Pack.PackID) AS Quantity FROM Pallet INNER JOIN Packrun ON Pallet.AllocatedPackrunId = Packrun.PackrunId INNER JOIN Product ON Pallet.ProductId = Product.ProductId INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId ", whereClause, " ORDER BY [Pallet Number]", " GROUP BY Pallet.PalletId, Pallet.PalletNumber, Product.ProductDescription, PalletType.PalletTypeCode, PalletStatus.PalletStatusID, PalletStatus.PalletStatusDescription , Supplier.SupplierCode, Pallet.AlternatePalletNumber")
            Dim dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            Dim result = dt.Clone

            For Each palletGroup In dt.AsEnumerable.GroupBy(Function(x) x("PalletId"))
                ' As in the tipped fetch, the row with the largest Quantity keeps its non-summed
                ' columns. Its Quantity and Net Weight become the totals across the pallet's rows.
                Dim largestPackGroups = palletGroup.OrderByDescending(Function(sg) CDec(sg("Quantity")))

                largestPackGroups.ElementAtOrDefault(0).Item("Quantity") = palletGroup.Sum(Function(g) CDec(g("Quantity")))
                largestPackGroups.ElementAtOrDefault(0).Item("Net Weight") = palletGroup.Sum(Function(g) CDec(g("Net Weight")))

                result.Rows.Add(largestPackGroups.ElementAtOrDefault(0).ItemArray)
            Next

            ' The same mapping setup as the tipped fetch, pointed at this table's Quantity and Net
            ' Weight columns.
            If Registry.AppReg(mSysArgs).ShowOriginalPalletsV2 Then
                Dim mapping As New Dictionary(Of OriginalPalletNumberHelper.ValueFields, String)

                mapping.Add(OriginalPalletNumberHelper.ValueFields.PalletNumber, "Pallet Number")
                mapping.Add(OriginalPalletNumberHelper.ValueFields.Quantity, "Quantity")
                mapping.Add(OriginalPalletNumberHelper.ValueFields.Weight, "Net Weight")

                result = OriginalPalletNumberHelper.ReplaceWithOriginalPalletNumbers(mSysArgs, result, "PalletId", mapping)
            End If

            Return result
        End Using
    End Function
End Class
