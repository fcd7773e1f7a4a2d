' Extends Pack with queries and bulk operations over packs. The read-only lookups build a SELECT,
' turn a filter list into a WHERE clause through Data.CreateWhereFromArrayList and run it on the
' instance's transaction. ReAssignPacks, UpdatePackWeight and ExportPacksToPayroll make their
' changes the same way. Each opens a pack, copies its fields into a TransPack on a TransHeader of
' a given transaction type, and changes only the fields the operation concerns. The header then
' goes to TransactionManager.Process inside one database transaction. ReAssignPacks and
' UpdatePackWeight bracket that work with the ObjectEvents cache, committing cached events after
' the database commit and dropping them on failure.
#Region " Imports "

Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

Partial Public Class Pack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region " Declarations "

    ''' <summary>
    ''' Message added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored
    ''' row no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Ordering appended by ListAsDataTableByPackrunID; the leading space keeps it apart from the
    ''' WHERE text it follows.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackNumber"

#End Region

#Region " Public functions "

    ''' <summary>
    ''' Returns rows of vw_StockReturns that match the caller's filters, ordered by pack number; the
    ''' same args list builds the WHERE text and is also handed to CreateCommand, so the clause and
    ''' the command come from one set of filters.
    ''' </summary>
    Public Function GetPacksForReturn(args As List(Of IFilterParameter)) As DataTable
        Dim strSelectCmd As String = _
            " SELECT      " & _
            "PackID, " & _
            "PackNumber, " & _
            "PackedOnDate, " & _
            "BestBeforeDate, " & _
            "Product, " & _
            "PalletID, " & _
            "ProduceImage, " & _
            "ProductSizeCode, " & _
            "HandlingUnitCode, " & _
            "Selected, " & _
            "PackrunCode, " & _
            "PackStatusDescription, " & _
            "OrderNumber, " & _
            "LineNumber, " & _
            "Value, " & _
            "SupplierCode, " & _
            "PalletNumber " & _
            "FROM vw_StockReturns "
        Dim strWhereCmd As String = Data.CreateWhereFromArrayList(args)

        Try
            Using SQLcommand As Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, strSelectCmd, strWhereCmd, " ORDER BY PackNumber ")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, SQLcommand)
            End Using
        Catch ex As Exception
            ' Errors go back to the caller, unlike the count methods below, which report them and
            ' return a fallback value.
            Throw ex
        End Try
    End Function


    ''' <summary>
    '''     Calculates the quantity despatched for a particular order line correctly depending on the order unit type.
    ''' </summary>
    ''' <param name="nOrderLineID">The Order Line ID of the required order line</param>
    ''' <param name="nOrderUnitTypeID">The Order's Unit Type ID</param>
    ''' <param name="nProductID">The Product ID of the required order line</param>
    ''' <param name="nCurrentQuantity">The current quantity still awaiting despatch</param>
    ''' <param name="nDespatchID">An optional Despatch ID which can be used to further refine the calculation</param>
    ''' <returns>Either the current quantity if the parameters are incorrect or the 'despatched' quantity based on the unit type</returns>
    Public Function GetQuantityDespatchedForOrderLine(nOrderLineID As Integer, nOrderUnitTypeID As Integer,
                                                      nProductID As Integer,
                                                      nCurrentQuantity As Decimal, Optional nDespatchID As Integer = 0) As Decimal
        ' Any zero identifier means the line cannot be resolved, so the caller's current quantity
        ' is returned untouched instead of a computed one.
        If (nProductID = 0) Or (nOrderUnitTypeID = 0) Or (nOrderLineID = 0) Then
            Return nCurrentQuantity
        End If

        Dim sSQL As String = String.Empty
        Dim openResult As IMethodResult

        Dim strSelectCmd As String = " Select Count(PackID) From Pack "
        Dim args As New List(Of IFilterParameter)
        ' Counts only packs in the despatched status that are tied to this order line; adding
        ' DespatchID narrows the count to a single despatch.
        args.Add(New FilterParameter("PackStatusID", DbType.Int32, DorleZaConstants.PackStatusIndex.IsDespatched))
        args.Add(New FilterParameter("DespatchOrderLineID", DbType.Int32, nOrderLineID))
        If nDespatchID <> 0 Then
            args.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))
        End If
        Dim strWhereCmd As String = Data.CreateWhereFromArrayList(args)

        Try
            Using SQLcommand As Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args,
                                                                      strSelectCmd, strWhereCmd, "")

                Dim nCount As Integer = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, SQLcommand, 0)

                ' The pack count is converted per unit type: for example, 3 despatched packs give
                ' 3 × FruitPerPack 12 = 36 for Packs, 3 × Weight 2.5 = 7.5 for KG, and the raw
                ' count 3 for Pallets.
                Select Case (CType(nOrderUnitTypeID, DorleZaConstants.OrderUnitTypeIndex))
                    Case (DorleZaConstants.OrderUnitTypeIndex.Packs)
                        Dim obj As Product = New Product(mSysArgs)
                        openResult = obj.OpenRecord(nProductID)

                        ' A product that cannot be opened is raised as an error, so the Catch
                        ' below reports it and falls back to the current quantity.
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception(openResult.ErrorMessage)
                        End If

                        Return New Decimal(nCount) * New Decimal(obj.FruitPerPack)

                    Case (DorleZaConstants.OrderUnitTypeIndex.KG)
                        Dim obj As New Product(mSysArgs)
                        openResult = obj.OpenRecord(nProductID)

                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception(openResult.ErrorMessage)
                        End If

                        Return nCount * obj.Weight

                    Case (DorleZaConstants.OrderUnitTypeIndex.Pallets)
                        Return New Decimal(nCount)
                End Select
            End Using

            ' Reached only when the unit type matches none of the three cases, giving zero.
            Return Decimal.Zero

        Catch Ex As Exception
            ' Errors are shown through ShowErr instead of being thrown, and the unchanged current
            ' quantity is returned so callers still receive a usable figure.
            mSysArgs.ShowErr(Me, Ex)
            Return nCurrentQuantity
        End Try
    End Function

    ''' <summary>
    ''' Returns the quantity of packs that have been despatched but not had a despatch number attributed to them for the given ProductId
    ''' </summary>
    Public Function GetDespatchedPacksForProduct(nProductId As Integer) As Integer
        ' A zero product id short-circuits to zero without touching the database.
        If (nProductId = 0) Then
            Return 0
        End If

        Dim strSelectCmd As String = "Select count(PackID) From Pack "
        Dim args As New List(Of IFilterParameter)
        args.Add(New FilterParameter("ProductID", DbType.Int32, nProductId))
        ' The fourth argument sets the comparison operator, so only packs whose
        ' DespatchOrderLineID is not -1 are counted; -1 is the value this class writes when a pack
        ' job or TransPack has no order line.
        args.Add(New FilterParameter("DespatchOrderLineID", DbType.Int32, -1, "<>"))

        Dim strWhereCmd As String = Data.CreateWhereFromArrayList(args)


        Try
            Using SQLcommand As Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args,
                                                                      strSelectCmd, strWhereCmd, "")

                Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, SQLcommand, 0)

            End Using


        Catch Ex As Exception
            ' Failures are reported through ShowErr and counted as zero.
            mSysArgs.ShowErr(Me, Ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Lists the packs of one packrun with product, produce and variety details, reaching the packs
    ''' through PackJob because packs join to a pack job, not to the packrun.
    ''' </summary>
    Public Function ListAsDataTableByPackrunID(ByVal packRunId As Integer, deletedDate As DateTime) As DataTable
        ' Every join is INNER, so a pack whose product has no matching produce or variety row is
        ' left out of the list.
        Dim strSelectCmd As String = "SELECT Packrun.PackrunId, Pack.PackID, Pack.PackNumber, " +
                                     "Pack.PackedOnDate, Pack.BestBeforeDate,Pack.DisplayUntilDate, " +
                                     "Product.ProductCode,Product.ProductId, Product.ProduceId, Product.VarietyId, " +
                                     "Produce.ProduceDescription, Variety.VarietyDescription " +
                                     "FROM Packrun INNER JOIN " +
                                     "PackJob ON Packrun.PackrunId = PackJob.PackrunID INNER JOIN " +
                                     "Pack ON PackJob.PackJobID = Pack.PackJobID INNER JOIN " +
                                     "Product ON Pack.ProductID = Product.ProductId INNER JOIN " +
                                     "Produce ON Product.ProduceId = Produce.ProduceId INNER JOIN " +
                                     "Variety ON Product.VarietyId = Variety.VarietyId"

        Dim args As New List(Of IFilterParameter)
        ' These overloads name the owning table, so columns present in several joined tables, such
        ' as PackrunId in Packrun and PackJob, are unambiguous in the WHERE clause.
        args.Add(New FilterParameter("Packrun", "PackrunId", DbType.Int32, packRunId))
        ' Keeps only packs whose DeletedDate is on or after the given date, and the next filter
        ' excludes packs whose PalletID is -1.
        args.Add(New FilterParameter(ClassNameToText, "DeletedDate", DbType.DateTime, deletedDate, ">="))
        args.Add(New FilterParameter(ClassNameToText, "PalletID", DbType.Int32, -1, "<>"))
        Dim strWhereCmd As String = Data.CreateWhereFromArrayList(args)
        Dim strOrderByCmd As String = LIST_SQL_ORDER_BY

        Using cmd As Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, strSelectCmd, strWhereCmd, strOrderByCmd)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function

    ''' <summary>
    ''' Moves the packs listed in dtPacks to packrun nPackrunId in one database transaction,
    ''' returning True on success and otherwise False with errmsg set; dtPacks needs PackID and
    ''' PackrunCode columns, the latter giving each pack's current packrun.
    ''' </summary>
    Public Function ReAssignPacks(nPackrunId As Integer,
                                  dtPacks As DataTable,
                                  ByRef errmsg As String) As Boolean
        Dim success As Boolean

        Dim pallets As New HashSet(Of Integer)
        Dim conn As Common.DbConnection = Nothing
        Dim trans As Common.DbTransaction = Nothing
        Try
            ' Object events raised during the work are held in the cache and committed by
            ' CacheObjectTypeCommit after the database commit, or discarded by CacheDrop on
            ' failure.
            mSysArgs.ObjectEvents.CacheStart()
            ' A dedicated connection and transaction are opened, so every created pack job and
            ' every pack change commits or rolls back together.
            conn = mSysArgs.Db.CreateConnection
            conn.Open()
            trans = conn.BeginTransaction
            Dim tm As New TransactionManager(mSysArgs, trans)
            Dim th As TransHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.ReAssignPack, "")

            Dim packRow As DataRow
            Dim packId As Integer

            ' p and currentPack refer to the same Pack instance, so each OpenRecord on currentPack
            ' reloads the fields that the TransPack later copies from p.
            Dim p As New Pack(mSysArgs, mDbTransaction)
            Dim currentPack = p
            ' One PackJob instance is reused for every row; AddNew resets it each time a job must
            ' be created, and it works on the reassignment transaction, so a job it saves is
            ' rolled back with everything else on failure.
            Dim newPackJob As New PackJob(mSysArgs, trans)
            Dim methRes As IMethodResult
            Dim targetPackJobId As Integer
            Dim packrunCode As String
            Dim _packrunId As Integer

            ' Column positions are looked up once; if either column is missing, IndexOf gives -1,
            ' reading the row throws, and the whole reassignment is abandoned.
            Dim iPackIDIndex As Integer = dtPacks.Columns.IndexOf("PackID")
            Dim iPackrunCodeIndex As Integer = dtPacks.Columns.IndexOf("PackrunCode")
            Dim tp As TransPack
            For Each packRow In dtPacks.Rows
                tp = th.CreateTransPack
                packId = CInt(packRow(iPackIDIndex))
                packrunCode = CStr(packRow(iPackrunCodeIndex))
                ' The pack's existing packrun is resolved from its code, so that packrun's id can
                ' be stored on the TransPack as ReTippedPackrunId.
                Dim _packrun As New Packrun(mSysArgs)
                _packrun.OpenRecordByPackrunCode(packrunCode)
                _packrunId = CInt(_packrun.ID)
                methRes = currentPack.OpenRecord(packId)
                If methRes.Result <> IMethodResult.MethodResultStatus.Success Then
                    errmsg = methRes.ErrorMessage
                    Throw New Exception($"Could not open pack: {packId} - {errmsg}")
                End If

                ' A pack on a pallet held for pack reassignment stops the whole batch; a PalletId
                ' of zero or below skips the hold check.
                If currentPack.PalletId > 0 AndAlso Pallet.IsOnHold(currentPack.PalletId, PalletIndicatorType.HoldTypes.HoldReassignPacks) Then
                    Throw New Exception(String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", currentPack.Pallet.LookupField))
                Else
                    pallets.Add(currentPack.PalletId)
                End If

                ' The TransPack copies the pack's current values and changes the packrun, pack job
                ' and ReTippedPackrunId, while DespatchDate is reset to the empty date value.
                With tp
                    .AddNew()
                    .PackId = packId
                    .LookupField = p.LookupField
                    .PackrunId = nPackrunId
                    .BestBeforeDate = p.BestBeforeDate
                    .PackedOnDate = p.PackedOnDate
                    .ProductId = p.ProductId
                    ' PlantingId and BatchId are read from the TransPack's Packrun after PackrunId
                    ' has been set to the target packrun.
                    .PlantingId = .Packrun.PlantingId
                    .BatchId = .Packrun.BatchId
                    .PalletId = p.PalletId
                    .PackStatusId = p.PackStatusId
                    .PackedOrderLineId = p.PackedOrderLineId
                    .DespatchDate = Constants.EmptyDateValue
                    .WriteOffValue = p.WriteOffValue
                    .ReasonForLossId = p.ReasonForLossId
                    .DisplayUntilDate = p.DisplayUntilDate
                    .Weight = p.Weight
                    .HarvestDate = p.HarvestDate
                    .ReTippedPackrunId = _packrunId

                    ' Packs are grouped by product within the target packrun: an existing pack job
                    ' for that packrun and product is reused, and a result of 0 means a job is
                    ' created from this pack's dates and label type.
                    targetPackJobId = newPackJob.GetPackJobID(nPackrunId, p.ProductId)
                    If targetPackJobId = 0 Then
                        With newPackJob
                            .AddNew()
                            .PackrunId = nPackrunId
                            .ProductId = p.ProductId
                            ' -1 leaves the new pack job without an order line.
                            .OrderLineId = -1
                            .PackedOnDate = p.PackedOnDate
                            .BestBeforeDate = p.BestBeforeDate
                            .DisplayUntilDate = p.DisplayUntilDate
                            .HarvestDate = p.HarvestDate
                            .TargetCrates = 0
                            .SortOrder = 0
                            .LabelTypeId = p.Product.LabelTypeId
                            .CustomLabelText = String.Empty
                            methRes = .SaveRecord
                            If methRes.Result <> IMethodResult.MethodResultStatus.Success Then
                                errmsg = methRes.ErrorMessage
                                Throw New Exception($"Could not create packjob: {packId} - {errmsg}")
                            End If
                            targetPackJobId = CInt(.ID)
                        End With
                    End If
                    .PackJobId = targetPackJobId
                End With
            Next
            ' All TransPacks collected on the header are processed together before the commit, so
            ' a failure inside Process reaches the Catch blocks and rolls back every change, new
            ' pack jobs included.
            Dim tms As New TransactionManagerProcessObjects(mSysArgs, trans, th)
            tm.Process(tms)
            trans.Commit()
            trans = Nothing
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            success = True
        Catch argEx As ArgumentException
            ' The cache is dropped and the transaction rolled back on any failure; trans is
            ' Nothing only before BeginTransaction or after a successful commit, so a committed
            ' transaction is never rolled back.
            mSysArgs.ObjectEvents.CacheDrop()
            If trans IsNot Nothing Then
                trans.Rollback()
            End If
            errmsg = argEx.Message
            success = False
        Catch ex As Exception
            mSysArgs.ObjectEvents.CacheDrop()
            If trans IsNot Nothing Then
                trans.Rollback()
            End If
            errmsg = ex.Message
            success = False
        Finally
            ' The connection is closed whether the work succeeded or not.
            If conn IsNot Nothing Then
                conn.Close()
            End If
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Fetches the Pack objects whose ids appear in packIds, passing ListAsPacks an equality filter
    ''' over the whole list.
    ''' </summary>
    Public Function ListAsPacksByPackIds(packIds As List(Of Integer)) As List(Of Pack)
        Dim args As New FilterArguments
        args.Ids("=") = packIds
        Return ListAsPacks(args)
    End Function

    ''' <summary>
    ''' Same as ListAsPacksByPackIds, but matching on pack numbers.
    ''' </summary>
    Public Function ListAsPacksByPackNumbers(packNumbers As List(Of String)) As List(Of Pack)
        Dim args As New FilterArguments
        args.PackNumbers("=") = packNumbers
        Return ListAsPacks(args)
    End Function

    ''' <summary>
    ''' Finds the pack's pallet number through the vw_LastDespatchPalletForPack view and opens that
    ''' Pallet; if anything fails, a new unopened Pallet is returned instead of Nothing.
    ''' </summary>
    Public Function LastDespatchPalletForPack(packId As Integer) As Pallet
        Dim p As Pallet
        Try
            Dim pv As New vw_LastDespatchPalletForPack(mSysArgs, Nothing)
            Dim args = New vw_LastDespatchPalletForPack.FilterArguments
            args.PackId("=") = packId
            ' Only the first row is used; Rows(0) throws when the view has no row for the pack,
            ' which lands in the Catch.
            Dim palletNumber As String = pv.ListAsDataTable(args).Rows(0).NzStr("PalletNumber")
            p = New Pallet(mSysArgs)
            If p.OpenRecordByPalletNumber(palletNumber).Result <> IMethodResult.MethodResultStatus.Success Then
                ' A failed open is turned into an exception so it takes the same fallback path.
                Throw New Exception
            End If
            Return p

        Catch ex As Exception
            p = New Pallet(mSysArgs)
        End Try
        Return p
    End Function

    ''' <summary>
    ''' Adds weightToAdd to a pack's weight through a TransPack and returns a MethodResult; with a
    ''' supplied transaction the caller owns commit, rollback and the object-event cache, otherwise
    ''' this method opens, commits and closes its own.
    ''' </summary>
    Public Function UpdatePackWeight(packId As Integer, weightToAdd As Decimal, Optional tran As Common.DbTransaction = Nothing) As IMethodResult
        Dim openResult As IMethodResult
        Dim errMsg As String = String.Empty
        Dim packTransHeader As TransHeader
        Dim transactionSupplied As Boolean = (tran IsNot Nothing)
        Dim currentPack As Pack
        Dim newPackWeight As Decimal
        Dim packsToDelete As New List(Of Pack)

        Dim conn As Common.DbConnection = Nothing
        ' A private connection is opened only when no transaction is supplied; otherwise conn
        ' stays Nothing, which the Finally block relies on.
        If Not transactionSupplied Then
            conn = mSysArgs.Db.CreateConnection
            conn.Open()
            tran = conn.BeginTransaction
        End If

        Try
            Dim tm As New TransactionManager(mSysArgs, tran)
            packTransHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.UpdatePackWeight, "")

            ' The pack is opened on the same transaction, so it reads changes the caller has
            ' already made inside it.
            currentPack = New Pack(mSysArgs, tran)

            openResult = currentPack.OpenRecord(packId)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(openResult.ErrorMessage)
            End If

            ' The hold check here passes HoldTypes.Undefined, whereas ReAssignPacks asks about
            ' HoldReassignPacks; a held pallet aborts the update with the pallet's lookup value in
            ' the message.
            If New Pallet(mSysArgs).IsOnHold(currentPack.PalletId, PalletIndicatorType.HoldTypes.Undefined) Then
                Throw New Exception(String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", currentPack.Pallet.LookupField))
            End If

            Dim nPLT As Integer = currentPack.PalletId

            ' The TransPack carries the pack's current values unchanged except Weight, and except
            ' DespatchDate, which is reset to the empty date value.
            With packTransHeader.CreateTransPack
                .AddNew()
                .PackId = packId
                .LookupField = currentPack.LookupField
                .PackrunId = currentPack.PackJob.PackrunId
                .BestBeforeDate = currentPack.BestBeforeDate
                .DisplayUntilDate = currentPack.DisplayUntilDate
                .PackedOnDate = currentPack.PackedOnDate
                .ProductId = currentPack.ProductId
                .PlantingId = currentPack.PlantingId
                .PalletId = currentPack.PalletId
                .PackStatusId = currentPack.PackStatusId
                .PackedOrderLineId = currentPack.PackedOrderLineId
                .DespatchDate = Constants.EmptyDateValue
                .PackJobId = currentPack.PackJobId
                .WriteOffValue = currentPack.WriteOffValue
                .ReasonForLossId = currentPack.ReasonForLossId
                .BatchId = currentPack.BatchId

                ' Overfill checking applies only when the PreventBinOverFilling setting is on, the
                ' product has a pallet type flagged as a bin, and the product is not an inwards
                ' product.
                If Registry.AppReg(mSysArgs).PreventBinOverFilling Then
                    Dim binPalletType As ProductToPalletType = currentPack.Product.ProductToPalletTypes.Where(Function(pp) pp.PalletType.IsBinPalletType).FirstOrDefault()

                    ' availableWeight is the weight of the other packs on the pallet: with packs
                    ' of 100, 200 and 150 where the current pack is the 150 one, it is 450 − 150 =
                    ' 300, and adding 20 gives 150 + 20 + 300 = 470, which fails against a bin
                    ' NettWeight of 450.
                    Dim availableWeight As Decimal = If(currentPack.Pallet.Packs.Count > 0, currentPack.Pallet.Packs.Sum(Function(p) p.Weight) - currentPack.Weight, Decimal.Zero)
                    If binPalletType IsNot Nothing AndAlso binPalletType.PalletType.IsBinPalletType AndAlso Not currentPack.Product.InwardsProduct Then
                        If (currentPack.Weight + weightToAdd + availableWeight) > binPalletType.NettWeight Then
                            Throw New Exception("Product cannot be palletised. Cannot overfill bin.")
                        End If
                    End If
                End If
                ' weightToAdd may be negative to reduce the pack. Only a total of exactly zero
                ' marks the pack for deletion.
                newPackWeight = currentPack.Weight + weightToAdd
                If newPackWeight = 0 Then
                    packsToDelete.Add(currentPack)
                End If
                ' The weight is set even when the pack is about to be deleted, so the processed
                ' transaction records the zero weight.
                .Weight = newPackWeight
            End With

            ' Processing writes the weight change first; deletion then runs on the same
            ' transaction, so both commit or roll back together.
            Dim tms As New TransactionManagerProcessObjects(mSysArgs, tran, packTransHeader)
            tm.Process(tms)

            If packsToDelete.Count > 0 Then
                DeletePacks(packsToDelete, -1, tran)
            End If

            ' The commit and the cache commit happen here only for a self-created transaction; a
            ' caller's transaction is left open for the caller to finish.
            If Not transactionSupplied Then
                tran.Commit()
                tran = Nothing
                conn.Close()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch argEx As ArgumentException
            ' Rollback and cache drop apply only to a self-created transaction; on a supplied one
            ' the error comes back as a DatabaseError result and the caller decides what to do.
            If tran IsNot Nothing Then
                If Not transactionSupplied Then
                    tran.Rollback()
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, argEx.Message)

        Catch Ex As Exception
            If tran IsNot Nothing Then
                If Not transactionSupplied Then
                    tran.Rollback()
                    mSysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, Ex.Message)

        Finally
            ' Closes only the private connection; a supplied transaction's connection is never
            ' touched.
            If conn IsNot Nothing Then
                If Not transactionSupplied Then
                    conn.Close()
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns a one-row table describing the pack with the given number, with related descriptions
    ''' joined in and the order line description filled in; any failure, including no matching pack,
    ''' returns Nothing.
    ''' </summary>
    Public Function GetPackDetail(packNumber As String) As DataTable
        ' Every join is INNER, so a pack lacking any related row, such as a pallet, reason for
        ' loss or field pack quality, yields no row and the method returns Nothing.
        Dim strSelectCmd As String = "SELECT Pack.PackNumber, Packrun.PackrunCode AS Packrun, Product.ProductCode + ' - ' + Product.ProductDescription AS Product, " +
                                     "PackStatus.PackStatusDescription AS Status, Pallet.PalletNumber, ReasonForLoss.ReasonForLossCode AS ReasonForLoss, " +
                                     "Pack.Reprint AS Reprinted, Pack.Contract, Pack.PackedOnDate, Pack.BestBeforeDate, Variety.VarietyDescription AS Variety, " +
                                     "Grade.GradeDescription AS Grade, Produce.ProduceDescription AS Produce, HandlingUnit.HandlingUnitDescription AS HandlingUnit, " +
                                     "PackType.PackTypeDescription AS PackType, ProductSize.ProductSizeDescription AS Size, " +
                                     "ProductColour.ProductColourDescription AS Colour, LabelType.LabelTypeDescription AS LabelType, " +
                                     "Brand.BrandDescription AS Brand, Supplier.SupplierDescription AS Supplier, " +
                                     "SupplierModule.SupplierModuleDescription AS SupplierModule, Planting.PlantingCode AS Planting, " +
                                     "Pack.PackedOrderLineID, '' AS PackedOrderLine, Pack.WriteOffValue, Pack.DisplayUntilDate, " +
                                     "FieldPackQuality.FieldPackQualityDescription, " +
                                     "Pack.FacilityId " +
                                     "FROM SupplierModule INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId INNER JOIN " +
                                     "Pack INNER JOIN PackJob ON Pack.PackJobID = PackJob.PackJobID INNER JOIN " +
                                     "Packrun ON PackJob.PackrunID = Packrun.PackrunId INNER JOIN " +
                                     "Product ON Pack.ProductID = Product.ProductId INNER JOIN " +
                                     "PackStatus ON Pack.PackStatusID = PackStatus.PackStatusID INNER JOIN " +
                                     "Pallet ON Pack.PalletID = Pallet.PalletId INNER JOIN " +
                                     "ReasonForLoss ON Pack.ReasonForLossID = ReasonForLoss.ReasonForLossID INNER JOIN " +
                                     "Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN " +
                                     "Grade ON Product.GradeId = Grade.GradeId INNER JOIN " +
                                     "Produce ON Product.ProduceId = Produce.ProduceId INNER JOIN " +
                                     "HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN " +
                                     "PackType ON Product.PackTypeId = PackType.PackTypeId INNER JOIN " +
                                     "ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId INNER JOIN " +
                                     "ProductColour ON Product.ProductColourId = ProductColour.ProductColourId INNER JOIN " +
                                     "Brand ON Product.BrandID = Brand.BrandID INNER JOIN " +
                                     "Planting ON Pack.PlantingID = Planting.PlantingId ON " +
                                     "SupplierModule.SupplierModuleId = Planting.SupplierModuleId INNER JOIN " +
                                     "LabelType ON PackJob.LabelTypeID = LabelType.LabelTypeID INNER JOIN " +
                                     "FieldPackQuality ON Pack.FieldPackQualityId = FieldPackQuality.FieldPackQualityId"
        Dim args As New List(Of IFilterParameter)
        ' The lookup column is this class's DISPLAY_FIELDNAME, qualified with ClassNameToText.
        args.Add(New FilterParameter(ClassNameToText, DISPLAY_FIELDNAME, DbType.String, packNumber, "="))
        Dim strWhereCmd As String = Data.CreateWhereFromArrayList(args)
        Dim strOrderByCmd As String = String.Empty

        Try
            Using cmd As Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, strSelectCmd, strWhereCmd, strOrderByCmd)
                Dim dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                ' Clone copies the columns only, and just the first row is imported, so at most
                ' one row is returned.
                Dim dtReduced As DataTable = dt.Clone
                dtReduced.ImportRow(dt.Rows(0))
                Dim orderLineId As Integer = dtReduced.Rows(0).NzInt("PackedOrderLineID")
                ' PackedOrderLine is selected as an empty placeholder column and is filled here
                ' from the pack's PackedOrderLineID through OrderLine.GetOrderLineDescription.
                dtReduced.Rows(0).Item("PackedOrderLine") = OrderLine.GetOrderLineDescription(SysArgs, orderLineId)
                Return dtReduced

            End Using
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the vw_PalletPacks row for one pack; when the pack has no row, Rows(0) throws and
    ''' the exception reaches the caller.
    ''' </summary>
    Public Function GetPalletPackRow(packId As Integer) As DataRow
        Dim strSelectCmd As String = "SELECT PackID, PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, " +
                                     "ProductId, Product, ProductDescription, PalletID, ProduceImage, ProductSizeCode, HandlingUnitCode, " +
                                     "InwardsProduct, Weight, BatchCode, ProductId, OrderNumber, PackrunCode, FillByWeight " +
                                     "FROM vw_PalletPacks "
        Dim args As New List(Of IFilterParameter)
        args.Add(New FilterParameter("PackID", DbType.Int32, packId))
        Dim strWhereCmd As String = Data.CreateWhereFromArrayList(args)
        Dim strOrderByCmd As String = " ORDER BY PackNumber "

        Try
            Using cmd As Common.DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, strSelectCmd, strWhereCmd, strOrderByCmd)
                Dim dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                Return dt.Rows(0)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Marks each listed pack as exported to payroll by putting one TransPack per pack on a single
    ''' PayrollExportPack header and processing them all in one transaction.
    ''' </summary>
    Public Function ExportPacksToPayroll(packIds As List(Of Integer)) As IMethodResult
        Try
            Using conn = mSysArgs.Db.CreateConnection
                conn.Open()
                Dim tran = conn.BeginTransaction
                Dim p As Pack
                Dim tm As New TransactionManager(mSysArgs, tran)
                Dim th As TransHeader = tm.CreateTransHeader(DorleZaConstants.TransTypeIndex.PayrollExportPack, "")
                Dim methRes As IMethodResult
                ' A pack that cannot be opened aborts the loop before Process, so no pack is
                ' marked and nothing is committed.
                For Each packId In packIds
                    p = New Pack(mSysArgs, tran)
                    methRes = p.OpenRecord(packId)
                    If methRes.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception($"Error opening pack record: {methRes.ErrorMessage}")
                    End If

                    ' Only the fields this export needs are copied, with PayrollExported set to
                    ' True.
                    With th.CreateTransPack
                        .AddNew()
                        .PackId = packId
                        .LookupField = p.LookupField
                        .PickRateId = p.PickRateId
                        .PayrollExported = True
                        .PackStatusId = p.PackStatusId
                        .ProductId = p.ProductId
                        .PackrunId = p.PackJob.PackrunId
                        .PackedOrderLineId = -1 ' must not be 0 for batch save to use cached object.
                        .FacilityId = p.FacilityId
                        .PalletId = p.PalletId
                    End With
                Next
                Dim tms As New TransactionManagerProcessObjects(mSysArgs, tran, th)
                tm.Process(tms)
                ' The commit comes after every pack is processed; an exception earlier leaves the
                ' transaction uncommitted when the Using block disposes the connection.
                tran.Commit()
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, ex.Message)
        End Try
    End Function

#End Region

#Region " Protected Methods "

    ''' <summary>
    ''' Adds the validation errors that need the database: a pack number that clashes with another
    ''' record, and a stale timestamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' The Id filter with "<>" excludes this record, so saving an existing pack does not match
        ' its own number.
        If Not SkipUniquenessValidation Then
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .PackNumber("=") = LookupField
                .Id("<>") = CInt(ID)
            End With
            If RecordCount(args) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME,
                                                    "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' A timestamp that no longer matches adds the concurrency error under the ConcurTimeStamp
        ' key.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

End Class
