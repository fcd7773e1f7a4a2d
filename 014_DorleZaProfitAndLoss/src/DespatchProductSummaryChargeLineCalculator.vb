' Rebuilds the cost charge lines attached to despatch product summaries for the inwards receipts
' of a set of purchase orders, and can afterwards move costs off products excluded from P&L onto
' the other products of the same receipt line. New rows are never inserted one at a time:
' AddChargeLine buffers them in an in-memory table, and PerformBulkInsert writes the buffer with
' SqlBulkCopy and then empties it. Both public flows delete the existing rows before inserting
' replacements. Database work uses the transaction passed to the constructor when one is supplied,
' so a caller can roll back the delete and insert together. ProgressChanged reports percentages
' only while charge records are being created.
#Region "Directives"
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DorleZa.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
#End Region

Public Class DespatchProductSummaryChargeLineCalculator


#Region "Private Fields"

    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction
    ''' <summary>
    ''' Buffer of pending charge lines whose columns match the charge line table except the key,
    ''' ConcurTimeStamp and CreatedDateTime. Rows are cleared only after a successful write, so a
    ''' failed write leaves them in the buffer for the next PerformBulkInsert call.
    ''' </summary>
    Private _bulkChargeData As DataTable
    ''' <summary>
    ''' Created at the start of each RecalculateCostsForPurchaseOrders call; CreateChargeRecords
    ''' relies on it being set first.
    ''' </summary>
    Private _helper As DespatchProductSummaryCalculatorHelper
    ''' <summary>
    ''' Raised with 0 at the start of a recalculation and then with a running percentage after each
    ''' summary row is processed.
    ''' </summary>
    Public Event ProgressChanged(ByVal progress As Decimal)

#End Region

#Region "Properties"

    Private ReadOnly Property Db As Database
        Get
            Return _sysArgs.Db
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' dbTrans may be Nothing, in which case the bulk write opens and disposes its own connection.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, dbTrans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
        InitBulkInsertTables()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Steps run in order: resolve the receipt ids, delete their charge lines, then rebuild them.
    ''' Recalculating therefore replaces rows instead of adding duplicates, and the first failing
    ''' step's result is returned.
    ''' </summary>
    Public Function RecalculateCostsForPurchaseOrders(ByVal purchaseOrderIds As List(Of Integer)) As IMethodResult
        Try
            RaiseEvent ProgressChanged(0)
            'create the helper
            _helper = New DespatchProductSummaryCalculatorHelper(_sysArgs, _dbTrans)

            'get all inwards receipts
            Dim inwardsReceiptIds As List(Of Integer) = GetInwardsReceiptIds(purchaseOrderIds)

            'delete all the charge lines
            Dim result As IMethodResult = DeleteExistingRecords(inwardsReceiptIds, False)
            ' Stops before creating anything if the delete failed, so new lines are never added on
            ' top of old ones.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            'manage charge records
            Return CreateChargeRecords(inwardsReceiptIds)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Groups charge lines by receipt, receipt product and charge type, sets excluded rows to zero
    ''' and shares their OriginalCost across the included rows by InwardsReceiptRatio. Example:
    ''' excluded 30, and included rows with ratios 0.2 and 0.6 costing 10 and 40, give a total ratio
    ''' of 0.8, so the new costs are 10+30*0.25=17.5 and 40+30*0.75=62.5, which keeps the group
    ''' total at 80.
    ''' </summary>
    Public Function DistributeExcludedProductCosts() As IMethodResult
        Try
            'fetch data at charge line level
            Dim dataTable As DataTable = GetChargeLineData()
            Dim deletedRecords As New List(Of Integer)

            ' With no excluded rows nothing is deleted or written, and control falls through to
            ' the success result at the end.
            If dataTable.AsEnumerable.Any(Function(dr) CBool(dr("ExcludeFromPnl"))) Then
                Dim chargeLines As New List(Of DespatchProductSummaryChargeLine)
                'perform costs distribution on charge lines
                For Each exceptionRows In dataTable.AsEnumerable.GroupBy(Function(dr) New With {Key .ReceiptId = dr.NzInt("InwardsReceiptId"), Key .ReceiptedProductId = dr.NzInt("InwardsReceiptProductId"), Key .ChargeTypeId = dr.NzInt("DespatchProductSummaryChargeTypeId")})
                    Dim excludedRows As IEnumerable(Of DataRow) = exceptionRows.Where(Function(dr) CBool(dr("ExcludeFromPnl")))
                    Dim validRows As IEnumerable(Of DataRow) = exceptionRows.Where(Function(dr) Not CBool(dr("ExcludeFromPnl")))

                    ' Groups without an excluded row are skipped, so their charge lines are
                    ' neither deleted nor rewritten.
                    If excludedRows.Count > 0 Then
                        'calculate amount to be redistributed
                        Dim costDifference = excludedRows.Sum(Function(dr) dr.NzDec("OriginalCost"))

                        'calculate the sum of all the inwards receipt ratios
                        Dim totalRatio As Decimal = validRows.Sum(Function(dr) dr.NzDec("InwardsReceiptRatio"))

                        ' Every row of the group is re-added and its old line is queued for
                        ' deletion. If the included rows' ratios sum to zero, the division throws,
                        ' and the outer Catch returns that as a failed result.
                        For Each dr As DataRow In exceptionRows
                            'calculate this rows cost
                            Dim thisCost As Decimal = 0
                            If CBool(dr("ExcludeFromPnl")) Then
                                thisCost = 0
                            Else
                                'get this row ratio
                                Dim inwardsReceiptRatio As Decimal = dr.NzDec("InwardsReceiptRatio")
                                'calculate inwards ratio
                                Dim ratio As Decimal = inwardsReceiptRatio / totalRatio
                                'set this rows cost
                                thisCost = dr.NzDec("OriginalCost") + (costDifference * ratio)
                            End If
                            ' OriginalCost is carried over unchanged and only TotalCost is
                            ' redistributed. A later run therefore starts again from the same base
                            ' figures instead of compounding earlier shares.
                            AddChargeLine(dr.NzInt("DespatchProductSummaryId"), dr.NzInt("DespatchProductSummaryChargeTypeId"), thisCost, dr.NzDec("OriginalCost"), dr.NzInt("SundryCostTypeId"))
                            deletedRecords.Add(dr.NzInt("DespatchProductSummaryChargeLineId"))
                        Next
                    End If
                Next
                ' Deletes by charge line id, passing these ids through the parameter named
                ' inwardsReceiptIds. The old lines are removed before the replacements are
                ' inserted.
                Dim deleteResult As IMethodResult = DeleteExistingRecords(deletedRecords, True)
                If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return deleteResult
                End If
                'write charge lines
                Return PerformBulkInsert()
            End If
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Returns the distinct receipt ids linked to the purchase orders. Failures are rethrown with
    ''' context and are caught by the caller's Try.
    ''' </summary>
    Private Function GetInwardsReceiptIds(ByVal purchaseOrderIds As List(Of Integer)) As List(Of Integer)
        Try
            'fetch purchase orders from db
            Dim purchaseOrderFilterArgs As New PurchaseOrder.FilterArguments
            purchaseOrderFilterArgs.AddParameter(PurchaseOrder.FieldNames.purchaseOrderId, purchaseOrderIds)

            Dim bo As New PurchaseOrder(_sysArgs, _dbTrans)
            Dim dt As DataTable = bo.FetchListWithProperties(purchaseOrderFilterArgs, New List(Of String) From {"InwardsReceiptId"})
            Return dt.AsEnumerable.Select(Function(r) r.NzInt("InwardsReceiptId")).Distinct.ToList
        Catch ex As Exception
            Throw New Exception($"Error fetching inwards recepits to process {ex.Message}")
        End Try
    End Function

    Private Function DeleteExistingRecords(ByVal inwardsReceiptIds As List(Of Integer), ByVal byChargeLineId As Boolean) As IMethodResult
        Try
            ' Processes the ids in groups of 1500, so each DELETE carries a bounded list of filter
            ' values.
            For Each inwardsIdBatch In inwardsReceiptIds.InBatches(1500)
                If byChargeLineId Then
                    Dim d As New DespatchProductSummaryChargeLine.FilterArguments
                    d.AddParameter("[dbo].[DespatchProductSummaryChargeLine]", "DespatchProductSummaryChargeLineId", DbType.Int32, inwardsIdBatch.ToList, "=")
                    Dim whereClause As String = Data.CreateWhereFromArrayList(d)
                    Dim sqlstring As String = $"DELETE FROM DespatchProductSummaryChargeLine {whereClause}"
                    Using com As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, d, sqlstring, "", String.Empty, String.Empty)
                        com.CommandTimeout = 600
                        Data.ExecuteNonQuery(_sysArgs, _dbTrans, com)
                    End Using
                Else
                    'delete all charge lines for all inwards receipts
                    Dim chargeLineFilters As New DespatchProductSummary.FilterArguments
                    chargeLineFilters.AddParameter("[dbo].[DespatchProductSummary]", "InwardsReceiptId", DbType.Int32, inwardsIdBatch.ToList, "=")
                    Dim whereExistsClause As String = Data.CreateWhereFromArrayList(chargeLineFilters)
                    ' Removes every charge line whose summary belongs to one of the receipts in
                    ' this batch, using a subquery on DespatchProductSummary.
                    Dim deleteSql As String = $"DELETE FROM DespatchProductSummaryChargeLine WHERE DespatchProductSummaryId IN (SELECT DespatchProductSummaryId FROM DespatchProductSummary {whereExistsClause})"
                    Using com As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, chargeLineFilters, deleteSql, "", String.Empty, String.Empty)
                        com.CommandTimeout = 600
                        Data.ExecuteNonQuery(_sysArgs, _dbTrans, com)
                    End Using
                End If
            Next
        Catch ex As Exception
            ' Batches deleted before the failure stay deleted unless the caller rolls back the
            ' transaction.
            Return New MethodResult(IMethodResult.MethodResultStatus.UnExpectedError, $"Error deleting existing charge records : {ex.Message}")
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Builds charge lines for every summary row of the given receipts from the helper's preloaded
    ''' costs and writes them in one bulk insert.
    ''' </summary>
    Private Function CreateChargeRecords(ByVal inwardsReceiptIds As List(Of Integer)) As IMethodResult
        Try
            Dim filters As New DespatchProductSummary.FilterArguments
            filters.AddParameter(DespatchProductSummary.FieldNames.inwardsReceiptId, inwardsReceiptIds)

            Dim dataTable As DataTable
            Try
                'order is crucial in ensuring that the totals are calculated on the old cost, therefore sort is not possible
                dataTable = New DespatchProductSummary(_sysArgs, _dbTrans).FetchListWithProperties(filters, New List(Of String) From {DespatchProductSummary.FieldNames.despatchProductSummaryId, DespatchProductSummary.FieldNames.inwardsReceiptId, DespatchProductSummary.FieldNames.inwardsReceiptProductId, DespatchProductSummary.FieldNames.despatchID, DespatchProductSummary.FieldNames.inwardsReceiptRatio})
            Catch ex As Exception
                Throw New Exception($"Error fetching despatch product summary records for charge line creation: {ex.Message}")
            End Try

            Dim result As New MethodResult(IMethodResult.MethodResultStatus.Success)

            'initialise lookup data
            Dim inwardsReceiptProductIds As List(Of Integer) = dataTable.AsEnumerable.Select(Function(x) x.NzInt(DespatchProductSummary.FieldNames.inwardsReceiptProductId)).Distinct.ToList
            Dim deliveryHeaderIds As List(Of Integer) = dataTable.AsEnumerable.Select(Function(x) x.NzInt(DespatchProductSummary.FieldNames.despatchID)).Distinct.ToList
            ' Loads the helper's lookup data once for all receipts, receipt products and despatch
            ' ids, before the per-row cost calls that read from it.
            _helper.InitLookupData(inwardsReceiptIds, inwardsReceiptProductIds, deliveryHeaderIds)


            ' Each summary row gets purchase price, handling unit and pallet lines, plus one line
            ' per sundry cost. Each value is scaled by the row's InwardsReceiptRatio, so a
            ' purchase cost of 200 with ratio 0.25 gives 50 in both TotalCost and OriginalCost.
            For i As Integer = 0 To dataTable.Rows.Count - 1
                Dim dr As DataRow = dataTable.Rows(i)
                Dim despatchProductSummaryId As Integer = dr.NzInt(DespatchProductSummary.FieldNames.despatchProductSummaryId)
                Dim inwardsReceiptId As Integer = dr.NzInt(DespatchProductSummary.FieldNames.inwardsReceiptId)
                Dim inwardsReceiptProductId As Integer = dr.NzInt(DespatchProductSummary.FieldNames.inwardsReceiptProductId)
                Dim inwardsReceiptRatio As Decimal = dr.NzDec(DespatchProductSummary.FieldNames.inwardsReceiptRatio)

                'inwards receipt
                Dim inwardsCost As Decimal = _helper.GetTotalPurchaseCost(inwardsReceiptId, inwardsReceiptProductId)
                AddChargeLine(despatchProductSummaryId, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.PurchasePrice, inwardsCost * inwardsReceiptRatio, inwardsCost * inwardsReceiptRatio)

                'handling unit charge lines
                Dim handlingCost As Decimal = _helper.GetTotalHandlingUnitCost(inwardsReceiptId, inwardsReceiptProductId)
                AddChargeLine(despatchProductSummaryId, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.HandlingUnitCharge, handlingCost * inwardsReceiptRatio, handlingCost * inwardsReceiptRatio)

                'pallet charge lines
                Dim PalletCost As Decimal = _helper.GetTotalPalletCost(inwardsReceiptId, inwardsReceiptProductId)
                AddChargeLine(despatchProductSummaryId, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.PalletCharge, PalletCost * inwardsReceiptRatio, PalletCost * inwardsReceiptRatio)


                'sundry costs
                For Each kvp In _helper.GetSundryCosts(inwardsReceiptId, inwardsReceiptProductId)
                    ' kvp.Key.Item1 is stored as the line's SundryCostTypeId, which tells apart
                    ' sundry lines that share the PurchaseOrderOperationalCost charge type.
                    AddChargeLine(despatchProductSummaryId, DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex.PurchaseOrderOperationalCost, kvp.Value * inwardsReceiptRatio, kvp.Value * inwardsReceiptRatio, kvp.Key.Item1)
                Next
                ' Integer division by "/" in VB yields a Double, so row 3 of 4 reports 75. When
                ' the table is empty the loop never runs and no division happens.
                RaiseEvent ProgressChanged((i + 1) / dataTable.Rows.Count * 100)
            Next
            ' A single write covers all rows buffered in the loop.
            Return PerformBulkInsert()
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Non-sundry lines store -1 as their SundryCostTypeId.
    ''' </summary>
    Private Sub AddChargeLine(ByVal despatchProductSummaryId As Integer, ByVal chargeTypeId As DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeIndex, ByVal totalCost As Decimal, ByVal originalCost As Decimal, Optional sundryCostTypeId As Integer = -1)
        'create a row
        Dim dr As DataRow = _bulkChargeData.NewRow
        dr.Item("DespatchProductSummaryId") = despatchProductSummaryId
        dr.Item("DespatchProductSummaryChargeTypeId") = chargeTypeId
        dr.Item("SundryCostTypeId") = sundryCostTypeId
        dr.Item("TotalCost") = totalCost
        dr.Item("OriginalCost") = originalCost
        _bulkChargeData.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' The CTE finds the receipt and receipt product pairs in which at least one summary is for a
    ''' product with ExcludeFromPnL set. The main query then returns all charge lines for those
    ''' pairs, included products as well, because the included rows are the ones that receive the
    ''' redistributed cost. Lines with zero OriginalCost are left out.
    ''' </summary>
    Private Function GetChargeLineData() As DataTable
        Dim sqlString As String = $"
                WITH cte_ExcludedProducts AS (
                    SELECT DISTINCT     
                        DespatchProductSummary.InwardsReceiptId, 
                        DespatchProductSummary.InwardsReceiptProductId
                    FROM            
                        DespatchProductSummary 
                            INNER JOIN
                         Product ON DespatchProductSummary.ProductId = Product.ProductId
                    WHERE        (Product.ExcludeFromPnL = 1)
                )

                SELECT 
                    Product.ExcludeFromPnL, 
                    DespatchProductSummary.InwardsReceiptId, 
                    DespatchProductSummary.InwardsReceiptProductId, 
                    DespatchProductSummaryChargeLine.DespatchProductSummaryId,
                    DespatchProductSummaryChargeLine.DespatchProductSummaryChargeLineId, 
                    DespatchProductSummaryChargeLine.DespatchProductSummaryChargeTypeId, 
                    DespatchProductSummaryChargeLine.SundryCostTypeId, 
                    DespatchProductSummaryChargeLine.TotalCost,
                    DespatchProductSummaryChargeLine.OriginalCost,
                    DespatchProductSummary.InwardsReceiptRatio
                FROM 
                    DespatchProductSummaryChargeLine 
                        INNER JOIN
                    DespatchProductSummary ON DespatchProductSummaryChargeLine.DespatchProductSummaryId = DespatchProductSummary.DespatchProductSummaryId 
                        INNER JOIN
                    Product ON DespatchProductSummary.ProductId = Product.ProductId
                        INNER JOIN
					cte_ExcludedProducts ON DespatchProductSummary.InwardsReceiptId = cte_ExcludedProducts.InwardsReceiptId AND DespatchProductSummary.InwardsReceiptProductId = cte_ExcludedProducts.InwardsReceiptProductId
                WHERE 
                    OriginalCost > 0"

        Dim sysDb As Database = CType(_sysArgs, SystemArguments).Db
        Dim dt As DataTable
        Try
            ' The query has no parameters; the 600-second timeout allows for scanning the full
            ' charge line table.
            Dim com As DbCommand = sysDb.GetSqlStringCommand(sqlString)
            com.CommandTimeout = 600
            dt = Data.ExecuteDataTable(_sysArgs, _dbTrans, com)
        Catch ex As Exception
            Throw New Exception($"Error fetching Charge Line Data: {ex.Message}")
        End Try

        Return dt
    End Function

    Private Sub InitBulkInsertTables()
        _bulkChargeData = GetDataTableForBulkInsert(New DespatchProductSummaryChargeLine)
    End Sub

    Private Function GetDataTableForBulkInsert(ByVal bo As BaseBusinessClass) As DataTable
        ' Clone copies only the schema. The key and the two server-managed columns are removed so
        ' the database supplies their values on insert.
        Dim dt As DataTable = bo.CreateDataRow.Table.Clone
        dt.Columns.Remove(bo.PrimaryKeyFieldName)
        dt.Columns.Remove("ConcurTimeStamp")
        dt.Columns.Remove("CreatedDateTime")
        Return dt
    End Function

    Public Function PerformBulkInsert() As IMethodResult
        Try
            WriteBulkRecords(New DespatchProductSummaryChargeLine, _bulkChargeData)
            ' Clearing after the write stops a later PerformBulkInsert from inserting the same
            ' rows again.
            _bulkChargeData.Clear()
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.UnExpectedError, $"Error performing bulk insert of summary records: {ex.Message}")
        End Try
    End Function

    Private Sub WriteBulkRecords(ByVal bo As BaseBusinessClass, ByVal bulkData As DataTable)

        Dim connection As SqlConnection
        Dim sqlBulkCopy As SqlBulkCopy

        ' Inside a transaction the copy must use that transaction's connection and pass the
        ' transaction, or it would run outside it. Without one, the method opens a connection of
        ' its own.
        If _dbTrans IsNot Nothing Then
            connection = _dbTrans.Connection
            sqlBulkCopy = New SqlBulkCopy(connection, SqlBulkCopyOptions.KeepIdentity, _dbTrans)
        Else
            connection = Db.CreateConnection
            connection.Open()
            sqlBulkCopy = New SqlBulkCopy(connection)
        End If

        Try
            ' SqlBulkCopy receives the table name without square brackets.
            sqlBulkCopy.DestinationTableName = bo.TableName.Replace("[", "").Replace("]", "")

            For Each col As DataColumn In bulkData.Columns
                If col.ColumnName <> bo.PrimaryKeyFieldName Then
                    ' Columns are mapped by name, so the buffer's column order does not have to
                    ' match the table's.
                    sqlBulkCopy.ColumnMappings.Add(col.ColumnName, col.ColumnName)
                End If
            Next

            sqlBulkCopy.BulkCopyTimeout = 600
            sqlBulkCopy.WriteToServer(bulkData)
        Finally
            sqlBulkCopy.Close()
            ' Only a connection this method opened is disposed; the transaction's connection stays
            ' open for the caller.
            If _dbTrans Is Nothing Then
                connection.Dispose()
            End If
        End Try

    End Sub

#End Region

End Class
