Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.RegistryWrappers
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.IBulkTransactionClass

#Region "Public Functions"

    ''' <summary>
    ''' A wrapper to the setting of the treatments against pallets.
    ''' </summary>
    ''' <param name="palletIds">A list of pallet ids to set treatments against.
    ''' </param>
    ''' <param name="treatmentTypeId">A treatment type id to set against the pallet ids.
    ''' </param>
    ''' <param name="treatmentRef">A reference to go against the pallet treatment, usually
    ''' the treatment data reference.</param>
    ''' <param name="treatmentStartDate">The start date of the treatment.</param>
    ''' <param name="treatmentEndDate">The end date of the treatment.</param>
    ''' <param name="removeFromTreatment">If it is a remove from treatment GoodsOut despatch
    ''' then this parameter would be set to true to insert a new pallet treatment
    ''' record.</param>
    ''' <param name="deleteTreatment">The delete treatment switch.</param>
    ''' <return>This function returns an IMethodResult object.</return>
    Public Function SetPalletTreatments(ByVal palletIds As List(Of Integer), ByVal treatmentTypeId As Integer, ByVal treatmentRef As String, ByVal treatmentStartDate As DateTime, ByVal treatmentEndDate As DateTime, Optional ByVal removeFromTreatment As Boolean = False, Optional ByVal deleteTreatment As Boolean = False) As IMethodResult
        ' Any exception inside this block, including one thrown for a single pallet, skips the
        ' commit below and is returned as a failed result carrying its message, so none of the
        ' pallets in the call are saved.
        Try
            Using db As DbConnection = SysArgs.Db.CreateConnection
                'Open a connection to the database.
                db.Open()

                'Begin the transaction.
                Dim dbTrans As DbTransaction = db.BeginTransaction

                'Setup a transaction manager.
                Dim transMgr As New TransactionManager(SysArgs, dbTrans)
                ' When both removeFromTreatment and deleteTreatment are true, the end branch wins
                ' everywhere below and deleteTreatment is ignored.
                Dim transHead As TransHeader

                'Setup a transaction header.
                If removeFromTreatment Then
                    'Use the treatment end GoodsOut despatch type.
                    transHead = transMgr.CreateTransHeader(TransTypeIndex.PalletTreatmentEnd, "")
                ElseIf deleteTreatment Then
                    'Use the delete treatment despatch type.
                    transHead = transMgr.CreateTransHeader(TransTypeIndex.PalletTreatmentDelete, "")
                Else
                    'Use the pallet treatment despatch type.
                    transHead = transMgr.CreateTransHeader(TransTypeIndex.PalletTreatment, "")
                End If

                'Loop through the list of pallet ids.
                For Each palletId As Integer In palletIds
                    'Create a new intance of the pallet class.
                    Dim pallet As New Pallet(SysArgs, dbTrans)

                    'Get method result object.
                    Dim methodResult As IMethodResult = pallet.OpenRecord(palletId)
                    ' A pallet that cannot be opened fails the whole batch, unlike a missing
                    ' treatment in end mode, which only skips that pallet.
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(String.Format("Error opening pallet record: {0}", methodResult.ErrorMessage))

                    'Create a new instance of the pallet treatment class.
                    Dim palletTreatment As New PalletTreatment(SysArgs, dbTrans)

                    'Setup a filter object.
                    Dim args As New PalletTreatment.FilterArguments
                    ' The lookup is per pallet and treatment type, so setting the same type again
                    ' updates the found record instead of adding a second one.
                    args.PalletId = pallet.ID
                    args.PalletTreatmentTypeId = treatmentTypeId

                    'Open the pallet treatment record by PalletId and PalletTreatmentTypeId filter args.
                    methodResult = palletTreatment.OpenRecordByFilterArguments(args)

                    'Check if performing an end treatment processing.
                    If removeFromTreatment Then
                        'Skip the pallet if the pallet treatment record is not found.
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Continue For

                        'Check if the treatment end date is after the treatment start date.
                        If treatmentEndDate > palletTreatment.TreatmentStartDate Then
                            ' The new end date is compared with the stored start date, not with
                            ' the treatmentStartDate argument, which end mode does not use.
                            palletTreatment.TreatmentEndDate = treatmentEndDate
                        Else
                            ' Equal dates also fail, and this throw abandons every pallet in the
                            ' call, not only this one.
                            Throw New Exception(String.Format("Treatment End Date must be after Treatment Start Date for pallet: {0}", pallet.LookupField))
                        End If

                        'Save the treatment record.
                        methodResult = palletTreatment.SaveRecord()
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(String.Format("Error saving pallet treatment record: {0}", methodResult.ErrorMessage))
                    ElseIf deleteTreatment = False Then
                        'Check if the pallet treatment record is found.
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then palletTreatment.AddNew()

                        'Set the pallet treatment data.
                        palletTreatment.PalletTreatmentTypeId = treatmentTypeId
                        ' When the lookup found a record these values overwrite it; otherwise they
                        ' go onto the row created by AddNew.
                        palletTreatment.Reference = treatmentRef
                        palletTreatment.TreatmentStartDate = treatmentStartDate
                        palletTreatment.TreatmentEndDate = treatmentEndDate

                        'Save the treatment record.
                        methodResult = palletTreatment.SaveRecord()
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(String.Format("Error saving pallet treatment record: {0}", methodResult.ErrorMessage))
                    End If

                    'Get a new trans pallet object from the trans header object.
                    Dim newPallet As TransPallet = transHead.CreateTransPallet()
                    ' Pallets skipped by Continue For get no trans pallet. In delete mode no
                    ' treatment record is changed in this method; only the id of the record the
                    ' lookup opened is passed on below.
                    newPallet.PalletId = palletId
                    newPallet.LookupField = pallet.LookupField
                    newPallet.PalletStatusId = pallet.PalletStatusId
                    newPallet.PalletTypeId = pallet.PalletTypeId
                    newPallet.FacilityId = pallet.FacilityId
                    newPallet.FullPalletNumber = pallet.FullPalletNumber
                    newPallet.MarketId = -1 'Calculated in Infrastructure.
                    newPallet.PalletTreatmentId = palletTreatment.ID
                Next

                'If there are pallets to process then process them.
                If transHead.TransPallet.Count > 0 Then
                    ' Reached only when at least one trans pallet was added; an empty id list, or
                    ' an end run where every pallet was skipped, commits nothing.
                    Dim transProcessObjects As New TransactionManagerProcessObjects(SysArgs, dbTrans, transHead)

                    'Process the transaction manager.
                    transMgr.Process(transProcessObjects)

                    'Commit the db transaction.
                    dbTrans.Commit()
                End If
            End Using

            ' Success is also returned when nothing was processed.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Provides a custom pallet listing query for the generic pallet search in the Admin and
    ''' Data Entry modules.
    ''' </summary>
    Public Function FetchCustomPalletList(ByVal filterargs As IFilterArguments,
                                          ByVal selectText As String, ByVal where As String,
                                          ByVal orderBySql As String, ByVal groupByText As String) As DataTable
        'Check if the pallet treatments are enabled.
        If Registry.AppReg(Me.SysArgs).EnablePalletTreatments Then
            ' A custom query which pulls back the pallets with the suppliers and products of their packs.

            selectText = "SELECT Pallet.PalletId, Pallet.PalletNumber AS Number, PalletStatus.PalletStatusID, PalletStatus.PalletStatusDescription AS Status, Supplier.SupplierId, Supplier.SupplierCode + ' - ' + Supplier.SupplierDescription AS Supplier, Pallet.DeletedDate AS [Deleted Date], " _
                       & "Product.ProductId, Product.ProductDescription AS Product, COUNT(Pack.PackID) AS Packs, SUM(Pack.Weight) AS [Pack Weight], Pallet.MixedMaterial AS [Mixed Material] " _
                       & "FROM Pallet INNER JOIN PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID INNER JOIN Product ON Pallet.ProductId = Product.ProductId " _
                       & "LEFT OUTER JOIN Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN PackJob ON Pack.PackJobID = PackJob.PackJobID " _
                       & "INNER JOIN Packrun AS Packrun_1 ON PackJob.PackrunID = Packrun_1.PackrunId INNER JOIN Planting ON Packrun_1.PlantingId = Planting.PlantingId " _
                       & "INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId"
            ' Supplier and product are grouped, so a pallet comes back as one row per supplier and
            ' product pair; those rows are merged per pallet number below.
            groupByText = " GROUP BY Pallet.PalletId, Pallet.PalletNumber, PalletStatus.PalletStatusID, PalletStatus.PalletStatusDescription, Pallet.DeletedDate, Product.ProductId, Product.ProductDescription, Pallet.MixedMaterial, Supplier.SupplierId, Supplier.SupplierCode, Supplier.SupplierDescription"

            'Get all the pallets matching the criteria.
            Dim dtPallets As DataTable = Me.FetchList(filterargs, selectText, [where], orderBySql, groupByText)
            ' This path returns Nothing rather than an empty table, while the default path returns
            ' whatever FetchList gives, so callers must handle both.
            If dtPallets.Rows.Count = 0 Then Return Nothing

            ' Clone copies the columns only; merged rows are added in the loop.
            Dim dtCustomPalletList As DataTable = dtPallets.Clone

            ' Rows are merged by pallet number, so rows with the same number end up in one output
            ' row that keeps the first row's PalletId and other columns.
            For Each groupedResult In From pallet In dtPallets.AsEnumerable Group By key = pallet("Number") Into Group
                groupedResult.Group.ToList(0).Item("PalletId") = groupedResult.Group.ToList(0).Item("PalletId")
                ' The most frequent supplier is chosen by row count, not pack count. Rows (S1, P1,
                ' 10 packs), (S2, P1, 2), (S2, P2, 3) give S2. Ties go to the supplier met first.
                groupedResult.Group.ToList(0).Item("Supplier") = (From supplier In groupedResult.Group Group By ID = supplier("Supplier") Into Group Order By Group.Count Descending Select ID).First
                groupedResult.Group.ToList(0).Item("Number") = groupedResult.Key
                groupedResult.Group.ToList(0).Item("Product") = (From products In groupedResult.Group Group By ID = products("Product") Into Group Order By Group.Count Descending Select ID).First
                ' Packs and weight are totals over all of the pallet's rows; the example above
                ' gives 15 packs.
                groupedResult.Group.ToList(0).Item("Packs") = groupedResult.Group.Sum(Function(s) s.NzInt("Packs"))
                groupedResult.Group.ToList(0).Item("Pack Weight") = groupedResult.Group.Sum(Function(s) s.NzDec("Pack Weight"))

                ' Each ToList call returns the same first row object, so the edits above are on
                ' that row in dtPallets, and its values are copied into the new table here.
                dtCustomPalletList.Rows.Add(groupedResult.Group.ToList(0).ItemArray)
            Next

            Return dtCustomPalletList
        End If

        'The default query will be processed.
        Return Me.FetchList(filterargs, selectText, [where], orderBySql, groupByText)
    End Function

    ''' <summary>
    ''' Each treatment type runs through SetPalletTreatments with its own transaction.
    ''' </summary>
    Public Function DeletePalletTreatments(palletIds As List(Of Integer), treatmentTypeIds As List(Of Integer), deleteTreatment As Boolean) As IMethodResult
        Dim methodResult As IMethodResult = Nothing

        'Loop through the treatment ids.
        For Each treatmentTypeId As Integer In treatmentTypeIds
            'Create a new intance of the pallet class.
            Dim pallet As New Pallet

            'Set the pallet treatments.
            methodResult = pallet.SetPalletTreatments(palletIds, treatmentTypeId, "", EmptyDateValue, Now, False, deleteTreatment)
            ' A failure returns at once, but types processed earlier stay committed.
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
        Next

        ' An empty treatmentTypeIds list returns Nothing, not a result object.
        Return methodResult
    End Function

    ''' <summary>
    ''' Gets the destination pallet created from a source pallet for a part pallet despatch.
    ''' </summary>
    ''' <param name="sourcePalletId">The id of the source pallet.</param>
    ''' <param name="despatchId">The id of the despatch.</param>
    ''' <returns>The destination pallet id, or -1 if none is found.</returns>
    Public Function GetDespatchPartPalletDestinationPallet(sourcePalletId As Integer, despatchId As Integer) As Integer
        Try
            Dim selectText As String = "SELECT Pallet.PalletId, Pallet.SourcePalletId, DespatchPallet.DespatchId FROM Pallet INNER JOIN DespatchPallet ON Pallet.PalletId = DespatchPallet.PalletId"
            Dim orderBySql As String = ""
            Dim groupByText As String = ""
            Dim args As New FilterArguments
            Dim dtPallets As New DataTable

            'Filter by the source pallet and the despatch.
            With args
                ' TABLE_NAME is the Pallet table in the select, so this filters on
                ' Pallet.SourcePalletId.
                .FilterParameters.Add(New FilterParameter(TABLE_NAME, "SourcePalletId", DbType.Int32, sourcePalletId, "="))
                .FilterParameters.Add(New FilterParameter("[dbo].[DespatchPallet]", "DespatchId", DbType.Int32, despatchId, "="))
            End With

            Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)

            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, args, selectText, whereSql, orderBySql, groupByText)
                dtPallets = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using

            ' No matching row is sent to the catch so that it also yields -1, the same as any
            ' query error.
            If dtPallets.Rows.Count = 0 Then Throw New Exception()

            ' With several matches the first row is taken; with no ORDER BY, which row that is is
            ' not fixed.
            Return dtPallets.Rows(0).NzInt("PalletId")
        Catch ex As Exception
            Return -1
        End Try
    End Function

#End Region

#Region "Private Functions"

    Private Function ValidateGrowerReturnPalletUndispatch(dispatchId As Integer, pallet As Pallet) As IMethodResult
        'Check if the facility is configured for grower returns, if not then return success.
        If Registry.AppReg(mSysArgs, mDbTransaction).UseGrowerReturns = False Then
            ' Without grower returns an undispatch is never blocked here.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            ' The order line ids of the pallet's despatch packs on this despatch are selected,
            ' once per matching despatch pack, duplicates included.
            Dim dispatchedOrderLineIds As IEnumerable(Of Integer) = (From despatchPack In pallet.DespatchPacks Where despatchPack.DespatchId = dispatchId Select despatchPack.DispatchedOrderLineId)

            'Check if there are any dispatched order lines for the dispatch id.
            If dispatchedOrderLineIds.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            Dim growerReturn As New GrowerReturn(mSysArgs, mDbTransaction)

            'Setup the filters to find grower returns by dispatched order line Id.
            Dim args As New GrowerReturn.FilterArguments
            args.OrderLineIds("=") = dispatchedOrderLineIds.ToList

            'Get grower returns matching the dispatched data.
            Dim growerReturnCount As Integer = growerReturn.RecordCount(args)

            ' Any matching grower return blocks the undispatch; the exception becomes a failed
            ' result with this message.
            If growerReturnCount > 0 Then Throw New Exception(String.Format("Cannot undispatch pallet {0}, product has been allocated to a grower return.", pallet.LookupField))
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' When skipAllocationValidation is true, success is returned with no checks at all.
    ''' </summary>
    Public Function ValidatePartPalletAllocation(despatch As Despatch, pack As Pack, skipAllocationValidation As Boolean) As IMethodResult
        Try
            'Check if the allocation validation is to be performed.
            If skipAllocationValidation = False Then
                'Check the pack is currently in store and if it is assigned to a pallet.
                If pack.PackStatusId <> PackStatusIndex.InStore Then Throw New Exception(String.Format("Pack {0} is not currently in store", pack.LookupField))
                If pack.PalletId <= 0 Then Throw New Exception(String.Format("Pack {0} is not currently on a pallet", pack.LookupField))

                Dim despatchAllocatePartPallets As IEnumerable(Of DespatchAllocatePartPallet) = (From despatchAllocatePartPallet In despatch.DespatchAllocatePartPallets Where despatchAllocatePartPallet.PalletId = pack.PalletId)
                If despatchAllocatePartPallets.Count = 0 Then Throw New Exception(String.Format("Pallet {0} is not allocated to this despatch.", pack.Pallet.LookupField))
                If (From despatchAllocatePartPallet In despatchAllocatePartPallets Where despatchAllocatePartPallet.SupplierId = pack.Planting.SupplierModule.SupplierId).Count = 0 Then Throw New Exception(String.Format("Product {0}, supplier {1} have not been allocated for pallet {2}.", pack.Product.ProductCode, pack.Planting.SupplierModule.Supplier.SupplierCode, pack.Pallet.LookupField))

                ' Quantities are summed over every allocation line for this pallet and the pack's
                ' supplier; product is not part of the filter.
                Dim despatchAllocatePartPalletsQuantity As Decimal = (From despatchAllocatePartPallet In despatchAllocatePartPallets Where despatchAllocatePartPallet.SupplierId = pack.Planting.SupplierModule.SupplierId).Sum(Function(x) x.Quantity)

                ' The count is never negative, so a summed quantity of zero or less always fails
                ' here.
                If (From despatchPack In despatch.DespatchPacks Where despatchPack.PackId = pack.ID).Count >= despatchAllocatePartPalletsQuantity Then Throw New Exception(
                        String.Format("Product {0}, supplier {1} will be over allocated for pallet {2}.", pack.Product.ProductCode, pack.Planting.SupplierModule.Supplier.SupplierCode, pack.Pallet.LookupField))
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try
    End Function


    Public Function ValidatePartPalletAllocation(despatch As Despatch, pallet As Pallet) As IMethodResult
        Try
            ' A pallet with no packs left fails before its allocation is looked at.
            If pallet.Packs.Count = 0 Then Throw New Exception(String.Format("All packs have been despatched for this pallet."))

            'Get all the part pallet allocations for given pallet number.
            Dim despatchAllocatePartPallets As IEnumerable(Of DespatchAllocatePartPallet) = (From despatchAllocatePartPallet In despatch.DespatchAllocatePartPallets Where despatchAllocatePartPallet.PalletId = pallet.ID)

            If despatchAllocatePartPallets.Count = 0 Then Throw New Exception(String.Format("Pallet {0} is not allocated to this despatch.", pallet.LookupField))

            Dim packCount As Integer = pallet.Packs.Count
            ' Lines are summed across all suppliers. Convert.ToInt32 rounds each quantity half to
            ' even, so 2.5 counts as 2 and 3.5 as 4. For 10 packs, lines of 6 and 4 pass, while 6
            ' and 3 fail below.
            Dim definedDespatchAllocationQty As Integer = despatchAllocatePartPallets.Sum(Function(line) Convert.ToInt32(line.Quantity))

            'Fully allocating pallets can only be processed if the whole pallet is being allocated.
            If packCount <> definedDespatchAllocationQty Then Throw New Exception(String.Format("Pallet {0} is not fully allocated to this despatch, individual packs must be scanned.", pallet.LookupField))

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithException, ex.Message)
        End Try
    End Function

#End Region

End Class
