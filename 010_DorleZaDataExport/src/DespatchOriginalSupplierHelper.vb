' Splits export rows from runs with PackrunTypeID 6 into one row per original supplier, following
' the pallets tipped onto each packrun back to runs that had nothing tipped onto them.
' SetOriginalSupplier numbers the rows and walks each qualifying row through ProcessRowRecursive.
' That method shares out the row's quantity and weight by tipped weight, using GetTippedRecords
' and its cached database query, and AddNewRow builds the replacement rows. New rows and rows to
' drop are gathered in lists during the walk and applied to the table only at the end, after
' rounding remainders are settled. A packrun met twice on one tip chain stops the split with an
' error result.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Public Class DespatchOriginalSupplierHelper

    Private ReadOnly _sysArgs As ISystemArguments
    Private ReadOnly _dbTrans As DbTransaction
    ''' <summary>
    ''' Cache of query results keyed by the packrun the pallets were tipped on, kept for the life of
    ''' the instance so each packrun is queried once.
    ''' </summary>
    Private ReadOnly _tippedRecords As Dictionary(Of Integer, List(Of DataRow))
    ''' <summary>
    ''' Each split row paired with the RowIndex of the row it was derived from; these rows stay
    ''' detached until the end of SetOriginalSupplier.
    ''' </summary>
    Private ReadOnly _newRecordRows As List(Of Tuple(Of DataRow, Integer)) = New List(Of Tuple(Of DataRow, Integer))
    ''' <summary>
    ''' The same original row is added once per split row made from it, so it can appear here
    ''' several times.
    ''' </summary>
    Private ReadOnly _rowsToRemove As List(Of DataRow) = New List(Of DataRow)
    ''' <summary>
    ''' Set before the walk starts because AddNewRow creates rows and columns on it.
    ''' </summary>
    Private _sourceTable As DataTable
    Private ReadOnly _recursiveLoopErrors As List (Of String)


    Public Sub New(sysArgs As ISystemArguments, trans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = trans
        _tippedRecords = New Dictionary(Of Integer, List(Of DataRow))
        _recursiveLoopErrors = New List(Of String)
    End Sub

    Public Function SetOriginalSupplier(table As DataTable) As IMethodResult

        Try
            If table Is Nothing OrElse table.Rows.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            Dim appReg = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs, _dbTrans)
            If appReg.SendOriginalSupplierForPrepackRuns = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' Returns early when nothing qualifies, so no RowIndex or retip columns are added to
            ' the table.
            If table.AsEnumerable().Count(Function(r) r.NzInt("PackrunTypeID") = 6) = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If Not table.Columns.Contains("RowIndex") Then
                table.Columns.Add("RowIndex", GetType(Integer))
            End If

            ' RowIndex links split rows back to their source row when remainders are settled
            ' below.
            For x = 0 To table.Rows.Count - 1
                table.Rows(x)("RowIndex") = x
            Next

            _sourceTable = table

            ' Rows are only collected here, not added or removed, so the Rows collection is
            ' unchanged while this query enumerates it.
            For Each row In table.AsEnumerable().Where(Function(r) r.NzInt("PackrunTypeID") = 6)
                Dim firstRunDetail = New Tuple(Of Integer, String)(row.NzInt("PackrunId"), row.NzStr("PackrunCode"))
                ProcessRowRecursive(row, firstRunDetail, Nothing, 1D, New Dictionary(Of Integer, String))
            Next

            ' Any loop found makes the whole call fail, and the table is left without split rows.
            If _recursiveLoopErrors.Count > 0 Then
                Dim msg = String.Format("A recursive pallet tip was detected which will need to be rectified before the dispatch can be sent to GardeLin.{0}{1}", vbCrLf, vbCrLf)
                msg &= String.Join(vbCrLf, _recursiveLoopErrors.Distinct())
                Return New MethodResult(IMethodResult.MethodResultStatus.Error, msg)
            End If

            ' Rounding each share to 3 decimals can leave a gap, which is put on the last split
            ' row so each group totals the original. For example, 10 split three ways gives 3.333
            ' each, total 9.999, so the last becomes 3.334.
            For Each grp In _newRecordRows.GroupBy(Function(g) g.Item2)
                Dim rowToSplit = _rowsToRemove.Where(Function(x) x("RowIndex") = grp.Key).FirstOrDefault()
                If rowToSplit IsNot Nothing Then
                    Dim origQuantity As Decimal = rowToSplit.NzDec("Quantity")
                    Dim newQuantityTotal As Decimal = grp.Sum(Function(x) x.Item1.NzDec("Quantity"))
                    Dim newQuantity = origQuantity - newQuantityTotal
                    Dim origWeight As Decimal = rowToSplit.NzDec("Weight")
                    Dim newWeightTotal As Decimal = grp.Sum(Function(x) x.Item1.NzDec("Weight"))
                    Dim newWeight = origWeight - newWeightTotal

                    grp.Last().Item1("Quantity") += newQuantity
                    grp.Last().Item1("Weight") += newWeight
                End If

            Next

            ' Removal exceptions are ignored, including those from entries listed more than once.
            For Each dr In _rowsToRemove
                Try
                    table.Rows.Remove(dr)
                Catch e As Exception
                End Try
            Next

            For Each dr In _newRecordRows
                table.Rows.Add(dr.Item1)
            Next

        Catch ex As Exception
            ' Errors from the query and from the recursion, such as a zero tipped weight total,
            ' end up here as an error result.
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, String.Format("Error spliting by original supplier: {0}", ex.Message))
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Walks back from one packrun through the runs whose packs were tipped onto it. ratio is the
    ''' share of originalRow carried so far, and previousRuns holds the runs above this one on the
    ''' path.
    ''' </summary>
    Private Sub ProcessRowRecursive(originalRow As DataRow, runDetail As Tuple(Of Integer, String), tippedPackrunRow As DataRow, ratio As Decimal, previousRuns As Dictionary(Of Integer, String))

        Dim tippedRows = GetTippedRecords(runDetail.Item1)

        ' A run with nothing tipped onto it ends the path. At the top level no split happens, so
        ' the row stays as it is.
        If tippedRows.Count = 0 Then
            If tippedPackrunRow IsNot Nothing Then
                AddNewRow(originalRow, tippedPackrunRow, ratio)
            End If
            Return
        End If

        Dim totalTippedWeight As Decimal = tippedRows.Sum(Function(r) r.NzDec("TippedWeight"))
        For Each tippedRow In tippedRows
            ' If this run is already on the path, for example A then B then A, the loop is
            ' recorded and this branch stops.
            If previousRuns.ContainsKey(runDetail.Item1) Then
                _recursiveLoopErrors.Add(String.Format("Tipped Packrun details: {0}, {1}", runDetail.Item2, String.Join(", ", previousRuns.Values.Reverse())))
                Return
            End If
            ' Tips from a run onto itself are skipped, but their weight still counts in the total,
            ' so the shares passed down then add up to less than ratio.
            If tippedRow.NzInt("SourcePackrunId") = runDetail.Item1 Then
                Continue For
            End If
            Dim tippedWeight As Decimal = tippedRow.NzDec("TippedWeight")
            ' For example, if A received 300 kg from B and 100 kg from C with ratio 1, B gets 0.75
            ' and C gets 0.25. If B was fed equally by D and E, each of those gets 0.375.
            Dim tippedWeightRatio As Decimal = (tippedWeight / totalTippedWeight) * ratio
            ' Copying the path keeps sibling branches from seeing each other's runs.
            Dim updatedPreviousRuns As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)(previousRuns)
            updatedPreviousRuns.Add(runDetail.Item1, runDetail.Item2)
            Dim newRunDetail = New Tuple(Of Integer, String)(tippedRow.NzInt("SourcePackrunId"), tippedRow.NzStr("SourcePackrunCode"))
            ProcessRowRecursive(originalRow, newRunDetail, tippedRow, tippedWeightRatio, updatedPreviousRuns)
        Next

    End Sub

    ''' <summary>
    ''' Builds a copy of the original row credited to the supplier of the run at the end of the
    ''' path. The original supplier codes are kept in the PrepackRetip columns.
    ''' </summary>
    Private Sub AddNewRow(originalRow As DataRow, tippedPackrunRow As DataRow, ratio As Decimal)

        ' Must run before NewRow so the new row carries the extra columns.
        AddPrepackRetipRunFields()

        Dim dr = _sourceTable.NewRow()
        Dim prodCode = originalRow.NzStr("ProductLineCode")
        ' Keeps the text from the first underscore onward, so "X_Y" with batch "B12" becomes
        ' "B12_Y". Without an underscore, only the batch id is used.
        Dim treatCode = If(prodCode.IndexOf("_") >= 0, prodCode.Substring(prodCode.IndexOf("_")), "")

        dr.ItemArray = CType(originalRow.ItemArray.Clone(), Object())
        dr("PrepackRetipPlantingCode") = dr("PlantingCode")
        dr("PrepackRetipGrowerCode") = dr("GrowerCode")
        dr("PrepackRetipSupplierCode") = dr("SupplierCode")
        dr("ProductLineCode") = tippedPackrunRow.NzStr("BatchId") & treatCode
        dr("PlantingCode") = tippedPackrunRow("PlantingCode")
        dr("GrowerCode") = tippedPackrunRow("GrowerCode")
        dr("SupplierCode") = tippedPackrunRow("SupplierCode")

        dr("Quantity") = Math.Round(originalRow.NzDec("Quantity") * ratio, 3)
        dr("Weight") = Math.Round(originalRow.NzDec("Weight") * ratio, 3)

        _newRecordRows.Add(New Tuple(Of DataRow, Integer)(dr, originalRow.NzInt("RowIndex")))

        _rowsToRemove.Add(originalRow)

    End Sub

    Private Sub AddPrepackRetipRunFields()
        If _sourceTable.Columns.Contains("PrepackRetipPlantingCode") Then
            Exit Sub
        End If
        _sourceTable.Columns.Add("PrepackRetipPlantingCode", GetType(String))
        _sourceTable.Columns.Add("PrepackRetipGrowerCode", GetType(String))
        _sourceTable.Columns.Add("PrepackRetipSupplierCode", GetType(String))
    End Sub

    ''' <summary>
    ''' Lookups for the same packrun, from other rows or branches, reuse the first query result.
    ''' </summary>
    Private Function GetTippedRecords(tippedOnPackrunId As Integer) As List(Of DataRow)
        If Not _tippedRecords.ContainsKey(tippedOnPackrunId) Then
            _tippedRecords.Add(tippedOnPackrunId, FetchTippedRecords(tippedOnPackrunId))
        End If
        Return _tippedRecords(tippedOnPackrunId)
    End Function

    Private Function FetchTippedRecords(tippedOnPackrunId As Integer) As List(Of DataRow)

        Dim args = New Pallet.FilterArguments
        ' A packrun id of -1 is queried with the value -10 instead.
        If tippedOnPackrunId = -1 Then
            args.TippedPackrunId("=") = -10
        Else
            args.TippedPackrunId("=") = tippedOnPackrunId
        End If
        Dim whereClause As String = CreateWhereFromArrayList(args)

        ' Sums pack weight for each source packrun, batch, planting, grower and supplier, over
        ' packs on pallets tipped on the given packrun.
        Dim fromClause As String = "SELECT Pack.ProductID
        , PackJob.PackrunID AS SourcePackrunId
        , PackRun.PackrunCode AS SourcePackrunCode
        , Pack.BatchId
        , Pack.PlantingId
        , Planting.PlantingCode
        , Supplier.SupplierCode AS GrowerCode
        , Entity.EntityCode AS SupplierCode
        , SUM(Pack.Weight) AS TippedWeight
         FROM Pallet INNER JOIN 
         Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN 
         PackJob ON Pack.PackJobID = PackJob.PackJobID INNER JOIN
         Planting ON Pack.PlantingId = Planting.PlantingId INNER JOIN
         SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN
         Supplier ON SupplierModule.SupplierId = Supplier.SupplierId INNER JOIN
         Entity ON Supplier.EntityId = Entity.EntityId INNER JOIN
        Packrun ON PackJob.PackrunID = PackRun.PackrunID"

        Dim grouping As String = " GROUP BY Pack.ProductID
        , PackJob.PackrunID
        , PackRun.PackrunCode
        , Pack.BatchId
        , Pack.PlantingId
        , Planting.PlantingCode
        , Supplier.SupplierCode
        , Entity.EntityCode"

        Try

            Using dbCommand = CreateCommand(_sysArgs, _dbTrans, args, fromClause, whereClause, "", grouping)
                Return ExecuteDataTable(_sysArgs, _dbTrans, dbCommand).AsEnumerable().ToList()
            End Using

        Catch ex As Exception
            ' Rethrown with a prefix, and SetOriginalSupplier's catch reports it as an error
            ' result.
            Throw New Exception(String.Format("Error fetching tipped data: {0}", ex.Message))
        End Try

    End Function


End Class
