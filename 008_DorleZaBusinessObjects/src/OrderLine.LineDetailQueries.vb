' Reads order lines together with their despatched packs, pallets, weights and prices, and writes
' order lines and their invoice-line prices. Most reads either build a SQL string and bind
' @OrderID, @DespatchID or @facilityId, or turn FilterArguments into a command with
' Data.CreateCommand; every command runs inside the object's mSysArgs and mDbTransaction. The four
' DataTable fetches that build their own SQL catch any exception and return Nothing, so callers
' must test for Nothing. FetchOrderLineDetailsLoose simply calls FetchAllocatedLines and then
' FetchOrderedLines. OpenAutoTransferOrderLine works through this instance's
' OpenRecordByFilterArguments, AddNew and SaveRecord cycle, so it leaves a different current
' record loaded on the object.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.MYOBApiCommunication
Imports System.Linq
Imports Torvovia.CoolstoreMap

Partial Public Class OrderLine
    Inherits BaseBusinessClass
    Implements IAllocationOrderLine

#Region " Filter Arguments "
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Write-only filter that matches OrderLine.OrderID against the given list under the
        ''' parameter name OrderIds, using the "=" operator passed to SetFilter.
        ''' </summary>
        Public WriteOnly Property OrderIds As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(OrderLine.TABLE_NAME, "OrderID",
                  DbType.Int32, value, "=", "OrderIds")
            End Set
        End Property

    End Class
#End Region

#Region "Standard Data Object operations"


    ''' <summary>
    ''' Returns one row per live, non-ordered-product line of the order, with despatch totals for
    ''' the given despatch, or Nothing if anything throws.
    ''' </summary>
    Public Function FetchOrderLineDetails(ByVal despatchId As Integer, ByVal orderId As Integer) As DataTable
        Dim db As Database = mSysArgs.Db

        Try
            ' The CTE sums PackToSubProduct quantities per order and product over every despatch
            ' of the order, while TotalDespatched also spans all despatches. Quantity Despatched
            ' and DespatchedWeight are limited to @DespatchID. CountUnitsAtPalletLevel = 0 counts
            ' distinct packs, otherwise distinct pallets. Unit type 4 takes the CTE sum and gets a
            ' weight of 0. ISNULL turns a missing quantity into 0, so the column is never NULL.
            Dim sql As String = "WITH CTE_SubProductQuantity(OrderID, ProductId, Quantity) AS (" & vbCrLf &
"        SELECT" & vbCrLf &
"            [Order].OrderID," & vbCrLf &
"            PackToSubProduct.ProductId," & vbCrLf &
"            SUM(PackToSubProduct.Quantity) AS Quantity" & vbCrLf &
"        FROM" & vbCrLf &
"            Despatch" & vbCrLf &
"            INNER JOIN DespatchPack ON Despatch.DespatchID = DespatchPack.DespatchId" & vbCrLf &
"            INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID" & vbCrLf &
"            INNER JOIN OrderLine ON [Order].OrderID = OrderLine.OrderID" & vbCrLf &
"            INNER JOIN PackToSubProduct ON OrderLine.ProductID = PackToSubProduct.ProductId" & vbCrLf &
"            AND DespatchPack.PackId = PackToSubProduct.PackId" & vbCrLf &
"        WHERE" & vbCrLf &
"            (" & vbCrLf &
"                OrderLine.DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102)" & vbCrLf &
"            )" & vbCrLf &
"        GROUP BY" & vbCrLf &
"            PackToSubProduct.ProductId," & vbCrLf &
"            [Order].OrderID" & vbCrLf &
"    )" & vbCrLf &
"SELECT" & vbCrLf &
"    OrderLine.LineNumber," & vbCrLf &
"    Product.ProductCode," & vbCrLf &
"    Product.ProductDescription," & vbCrLf &
"    OrderLine.Quantity," & vbCrLf &
"    CASE" & vbCrLf &
"        WHEN CountUnitsAtPalletLevel = 0 THEN (" & vbCrLf &
"            SELECT" & vbCrLf &
"                COUNT(DISTINCT dp.DespatchPackId) AS Expr1" & vbCrLf &
"            FROM" & vbCrLf &
"                DespatchPack as dp" & vbCrLf &
"                INNER JOIN OrderLine as ol ON dp.DispatchedOrderLineId = ol.OrderLineID" & vbCrLf &
"            where" & vbCrLf &
"                ol.OrderlineId = OrderLine.OrderlineId" & vbCrLf &
"        )" & vbCrLf &
"        ELSE (" & vbCrLf &
"            SELECT" & vbCrLf &
"                COUNT(DISTINCT dp.PalletId) AS Expr1" & vbCrLf &
"            FROM" & vbCrLf &
"                DespatchPack as dp" & vbCrLf &
"                INNER JOIN OrderLine as ol ON dp.DispatchedOrderLineId = ol.OrderLineID" & vbCrLf &
"            where" & vbCrLf &
"                ol.OrderlineId = OrderLine.OrderlineId" & vbCrLf &
"        )" & vbCrLf &
"    END AS TotalDespatched," & vbCrLf &
"    OrderLine.OrderID," & vbCrLf &
"    OrderLine.OrderLineID," & vbCrLf &
"    Product.OrderProduct," & vbCrLf &
"    OrderLine.ProductID," & vbCrLf &
"    OrderLine.PricePerUnit," & vbCrLf &
"    ISNULL(" & vbCrLf &
"        CASE" & vbCrLf &
"            WHEN OrderLine.OrderUnitTypeID = 4 THEN SUM(CTE_SubProductQuantity.Quantity)" & vbCrLf &
"            ELSE CASE" & vbCrLf &
"                WHEN CountUnitsAtPalletLevel = 0 THEN (" & vbCrLf &
"                    SELECT" & vbCrLf &
"                        (COUNT(*) * 1.0) AS 'Quantity Despatched'" & vbCrLf &
"                    FROM" & vbCrLf &
"                        dbo.DespatchPack" & vbCrLf &
"                    WHERE" & vbCrLf &
"                        (" & vbCrLf &
"                            DispatchedOrderLineId = dbo.OrderLine.OrderLineID" & vbCrLf &
"                        )" & vbCrLf &
"                        AND (DespatchId = @DespatchID)" & vbCrLf &
"                )" & vbCrLf &
"                ELSE (" & vbCrLf &
"                    SELECT" & vbCrLf &
"                        (COUNT(DISTINCT DespatchPack.PalletId) * 1.0) AS 'Quantity Despatched'" & vbCrLf &
"                    FROM" & vbCrLf &
"                        dbo.DespatchPack" & vbCrLf &
"                    WHERE" & vbCrLf &
"                        (" & vbCrLf &
"                            DispatchedOrderLineId = dbo.OrderLine.OrderLineID" & vbCrLf &
"                        )" & vbCrLf &
"                        AND (DespatchId = @DespatchID)" & vbCrLf &
"                )" & vbCrLf &
"            END" & vbCrLf &
"        END," & vbCrLf &
"        0" & vbCrLf &
"    ) AS 'Quantity Despatched'," & vbCrLf &
"    OrderLine.OrderUnitTypeID," & vbCrLf &
"    CASE" & vbCrLf &
"        WHEN OrderLine.OrderUnitTypeID = 4 THEN 0" & vbCrLf &
"        ELSE (" & vbCrLf &
"            SELECT" & vbCrLf &
"                SUM(Pack.Weight) AS DespatchedWeight" & vbCrLf &
"            FROM" & vbCrLf &
"                DespatchPack" & vbCrLf &
"                INNER JOIN Pack ON DespatchPack.PackId = Pack.PackID" & vbCrLf &
"            WHERE" & vbCrLf &
"                (" & vbCrLf &
"                    DespatchPack.DispatchedOrderLineId = OrderLine.OrderLineID" & vbCrLf &
"                )" & vbCrLf &
"                AND (DespatchPack.DespatchId = @DespatchID)" & vbCrLf &
"        )" & vbCrLf &
"    END AS DespatchedWeight," & vbCrLf &
"    Product.ProductRelationTypeId," & vbCrLf &
"    Orderline.Comments," & vbCrLf &
vbTab & "HandlingUnit.HandlingUnitCode," & vbCrLf &
vbTab & "Grade.GradeCode," & vbCrLf &
vbTab & "Brand.BrandCode," & vbCrLf &
vbTab & "Variety.VarietyCode" & vbCrLf &
"FROM" & vbCrLf &
"    OrderLine" & vbCrLf &
"    INNER JOIN Product ON OrderLine.ProductID = Product.ProductId" & vbCrLf &
"    INNER JOIN HandlingUnit ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId" & vbCrLf &
"    INNER JOIN Grade ON Product.GradeId = Grade.GradeId" & vbCrLf &
"    INNER JOIN Brand ON Product.BrandID = Brand.BrandID" & vbCrLf &
"    INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId" & vbCrLf &
"    LEFT OUTER JOIN CTE_SubProductQuantity ON CTE_SubProductQuantity.OrderID = OrderLine.OrderID" & vbCrLf &
"    AND CTE_SubProductQuantity.ProductId = OrderLine.ProductID" & vbCrLf &
"GROUP BY" & vbCrLf &
"    OrderLine.LineNumber," & vbCrLf &
"    Product.ProductCode," & vbCrLf &
"    Product.ProductDescription," & vbCrLf &
"    OrderLine.Quantity," & vbCrLf &
"    OrderLine.OrderID," & vbCrLf &
"    OrderLine.OrderLineID," & vbCrLf &
"    Product.OrderProduct," & vbCrLf &
"    OrderLine.ProductID," & vbCrLf &
"    OrderLine.PricePerUnit," & vbCrLf &
"    HandlingUnit.CountUnitsAtPalletLevel," & vbCrLf &
"    OrderLine.DeletedDate," & vbCrLf &
"    OrderLine.OrderUnitTypeID," & vbCrLf &
"    Product.Weight," & vbCrLf &
"    OrderLine.IsOrderedProduct," & vbCrLf &
"    Product.ProductRelationTypeId," & vbCrLf &
"    Orderline.Comments," & vbCrLf &
vbTab & "HandlingUnit.HandlingUnitCode," & vbCrLf &
vbTab & "Grade.GradeCode," & vbCrLf &
vbTab & "Brand.BrandCode," & vbCrLf &
vbTab & "Variety.VarietyCode" & vbCrLf &
"HAVING" & vbCrLf &
"    (OrderLine.OrderID = @OrderID)" & vbCrLf &
"    AND (Product.OrderProduct = 0)" & vbCrLf &
"    AND (OrderLine.IsOrderedProduct = 0)" & vbCrLf &
"    AND (OrderLine.OrderLineID > 0)" & vbCrLf &
"    AND (" & vbCrLf &
"        OrderLine.DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102)" & vbCrLf &
"    )" & vbCrLf &
"ORDER BY" & vbCrLf &
"    OrderLine.OrderID"


            ' Both parameters must be added because the SQL references @DespatchID in several
            ' subqueries and @OrderID in the HAVING clause.
            Dim sqlCommand As DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(sqlCommand, "DespatchID", DbType.Int32, despatchId)
            db.AddInParameter(sqlCommand, "OrderID", DbType.Int32, orderId)
            Dim resultTable As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)

            ' Rewrites Quantity Despatched in place so callers get a display-ready value instead
            ' of the raw count.
            For Each row As DataRow In resultTable.Rows
                ' Unit type 1 shows weight when any packs were weighed; for example, a
                ' DespatchedWeight of 12.5 becomes "12.50". DespatchedWeight is NULL when the line
                ' has no packs in this despatch, and then the count branch runs.
                If (CDec(row("OrderUnitTypeId")) = 1) And Not IsDBNull(row("DespatchedWeight")) Then
                    row("Quantity Despatched") = Format(CDec(row("DespatchedWeight")), "0.00")
                Else
                    ' The count is never NULL because of the ISNULL in the query, so CDec is
                    ' always safe here; for example, 3.0 becomes "3".
                    row("Quantity Despatched") = Format(CDec(row("Quantity Despatched")), "0")
                End If
            Next row
            Return resultTable
        Catch ex As Exception
            ' Any failure, including a bad cast in the loop above, is reported only as a Nothing
            ' result.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills both ByRef tables; each can come back Nothing on its own failure, independently of the
    ''' other.
    ''' </summary>
    Public Sub FetchOrderLineDetailsLoose(ByVal despatchId As Integer, ByVal orderId As Integer, ByRef allocatedLines As DataTable, ByRef orderedLines As DataTable)
        allocatedLines = FetchAllocatedLines(despatchId, orderId)
        orderedLines = FetchOrderedLines(despatchId, orderId)
    End Sub

    ''' <summary>
    ''' Returns live lines of the order whose own OrderLine.DespatchId equals the despatch, whether
    ''' or not any packs point at them.
    ''' </summary>
    Public Function FetchOrderedLines(ByVal despatchId As Integer, ByVal orderId As Integer) As DataTable
        Dim db As Database = mSysArgs.Db

        Try
            ' Grouping by every selected column plus DeletedDate yields one row per order line.
            ' HAVING excludes lines with OrderLineID 0 or below and keeps only rows matching the
            ' constant DeletedDate literal.
            Dim sql As String =
"SELECT TOP (100) PERCENT dbo.OrderLine.LineNumber , dbo.Product.ProductCode , dbo.Product.ProductDescription , dbo.OrderLine.Quantity" & vbCrLf &
", dbo.OrderLine.OrderID" & vbCrLf &
", dbo.OrderLine.OrderLineID" & vbCrLf &
", dbo.Product.OrderProduct" & vbCrLf &
", dbo.OrderLine.ProductID" & vbCrLf &
", dbo.OrderLine.PricePerUnit" & vbCrLf &
", dbo.OrderLine.DespatchId, dbo.HandlingUnit.HandlingUnitCode , dbo.Grade.GradeCode , dbo.Brand.BrandCode , dbo.Variety.VarietyCode " &
" FROM dbo.OrderLine INNER JOIN dbo.Product ON dbo.OrderLine.ProductID = dbo.Product.ProductId INNER JOIN " &
" dbo.HandlingUnit ON dbo.HandlingUnit.HandlingUnitId = dbo.Product.HandlingUnitId INNER JOIN dbo.Grade ON dbo.Product.GradeId = dbo.Grade.GradeId INNER JOIN dbo.Brand ON dbo.Product.BrandID = dbo.Brand.BrandID INNER JOIN dbo.Variety ON dbo.Product.VarietyId = dbo.Variety.VarietyId" &
" GROUP BY dbo.OrderLine.LineNumber , dbo.Product.ProductCode , dbo.Product.ProductDescription , dbo.OrderLine.Quantity , dbo.OrderLine.OrderID , dbo.OrderLine.OrderLineID , dbo.Product.OrderProduct , dbo.OrderLine.ProductID , dbo.OrderLine.PricePerUnit , dbo.OrderLine.DeletedDate , dbo.OrderLine.DespatchId , dbo.HandlingUnit.HandlingUnitCode , dbo.Grade.GradeCode , dbo.Brand.BrandCode , dbo.Variety.VarietyCode " &
" HAVING (dbo.OrderLine.OrderID = @OrderID) AND (dbo.OrderLine.OrderLineID > 0)" & vbCrLf &
"AND (dbo.OrderLine.DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102))" & vbCrLf &
"AND (dbo.OrderLine.DespatchId = @DespatchID) ORDER BY dbo.OrderLine.OrderID"
            Dim sqlCommand As DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(sqlCommand, "OrderID", DbType.Int32, orderId)
            db.AddInParameter(sqlCommand, "DespatchID", DbType.Int32, despatchId)
            Dim resultTable As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)

            Return resultTable
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns live lines of the order that have at least one DespatchPack in the given despatch,
    ''' because of the INNER JOIN to DespatchPack.
    ''' </summary>
    Public Function FetchAllocatedLines(ByVal despatchId As Integer, ByVal orderId As Integer) As DataTable
        Dim db As Database = mSysArgs.Db

        Try
            ' Quantity counts packs, or distinct pallets when CountUnitsAtPalletLevel is non-zero,
            ' within this despatch only, since DespatchPack.DespatchId is in the GROUP BY and
            ' filtered by HAVING. TotalDespatched uses correlated subqueries that count across all
            ' despatches of the line. For example, 5 packs on 2 pallets give a Quantity of 5 or 2.
            Dim sql As String =
"SELECT TOP (100) PERCENT dbo.OrderLine.LineNumber , dbo.Product.ProductCode , dbo.Product.ProductDescription , dbo.OrderLine.OrderID , dbo.OrderLine.OrderLineID , dbo.Product.OrderProduct , dbo.OrderLine.ProductID , dbo.OrderLine.PricePerUnit , dbo.HandlingUnit.HandlingUnitCode , dbo.Grade.GradeCode , dbo.Brand.BrandCode , dbo.Variety.VarietyCode " &
", CASE WHEN CountUnitsAtPalletLevel = 0 THEN COUNT(dbo.DespatchPack.DespatchPackId) ELSE COUNT(DISTINCT dbo.DespatchPack.PalletId) END AS Quantity " &
", CASE WHEN CountUnitsAtPalletLevel = 0 THEN (SELECT        COUNT(DISTINCT dp.DespatchPackId) AS Expr1 FROM DespatchPack as dp INNER JOIN OrderLine as ol ON dp.DispatchedOrderLineId = ol.OrderLineID " &
vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " where ol.OrderlineId = OrderLine.OrderlineId) ELSE (SELECT        COUNT(DISTINCT dp.PalletId) AS Expr1 FROM DespatchPack as dp INNER JOIN OrderLine as ol ON dp.DispatchedOrderLineId = ol.OrderLineID " &
vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " where ol.OrderlineId = OrderLine.OrderlineId) END AS TotalDespatched , dbo.DespatchPack.DespatchId AS DespatchID" &
" FROM dbo.OrderLine INNER JOIN dbo.Product ON dbo.OrderLine.ProductID = dbo.Product.ProductId INNER JOIN" &
" dbo.HandlingUnit ON dbo.HandlingUnit.HandlingUnitId = dbo.Product.HandlingUnitId INNER JOIN" &
" dbo.Grade ON dbo.Product.GradeId = dbo.Grade.GradeId INNER JOIN" &
" dbo.Brand ON dbo.Product.BrandID = dbo.Brand.BrandID INNER JOIN dbo.Variety ON dbo.Product.VarietyId = dbo.Variety.VarietyId INNER JOIN" &
" dbo.DespatchPack ON dbo.OrderLine.OrderLineID = dbo.DespatchPack.DispatchedOrderLineId" &
" GROUP BY dbo.OrderLine.LineNumber , dbo.Product.ProductCode , dbo.Product.ProductDescription , dbo.OrderLine.OrderID , dbo.OrderLine.OrderLineID , dbo.Product.OrderProduct , dbo.OrderLine.ProductID , dbo.OrderLine.PricePerUnit , dbo.OrderLine.DeletedDate , dbo.DespatchPack.DespatchId, CountUnitsAtPalletLevel" & vbCrLf &
" , HandlingUnit.HandlingUnitCode" & vbCrLf &
" , Grade.GradeCode" & vbCrLf &
" , Brand.BrandCode" & vbCrLf &
" , Variety.VarietyCode" & vbCrLf &
"HAVING (dbo.OrderLine.OrderID = @OrderID) AND (dbo.OrderLine.OrderLineID > 0)" & vbCrLf &
"AND (dbo.OrderLine.DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102))" & vbCrLf &
"AND (dbo.DespatchPack.DespatchId = @DespatchID) ORDER BY dbo.OrderLine.OrderID"

            Dim sqlCommand As DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(sqlCommand, "OrderID", DbType.Int32, orderId)
            db.AddInParameter(sqlCommand, "DespatchID", DbType.Int32, despatchId)
            Dim resultTable As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)

            Return resultTable
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns every live line of the order with its despatched pack count and remaining quantity,
    ''' optionally restricted by facility, or Nothing on any exception.
    ''' </summary>
    Public Function FetchOrderedDespatchedLines(ByVal orderId As Integer, ByVal facilityId As Integer) As DataTable
        Dim enableFacilityOnOrderLine As Boolean = Registry.AppReg(mSysArgs).EnableFacilityOnOrderLine
        ' AND binds tighter than OR in SQL, so the OR is wrapped in parentheses before it is
        ' appended after the HAVING conditions, and lines of the order with FacilityId -1 are
        ' returned alongside those of the requested facility.
        Dim enableFacilityOnOrderLineParams As String = If(enableFacilityOnOrderLine, " AND ((dbo.OrderLine.OrderID = @OrderID AND Orderline.FacilityId = @facilityId) OR (dbo.OrderLine.OrderID = @OrderID AND Orderline.FacilityId = -1))", "")

        ' The RIGHT OUTER JOINs keep order lines that have no packs, and packs join only when
        ' their DeletedDate equals the line's. COUNT of DespatchPackId ignores NULLs, so a line
        ' with no packs shows 0 units. For example, a Quantity of 10 with 4 packs gives a
        ' QuantityRemaining of 6. HAVING DeletedDate >= GETDATE() keeps lines whose deletion time
        ' is still in the future.
        Dim sql As String =
"SELECT dbo.OrderLine.OrderLineID AS ID, dbo.OrderLine.LineNumber AS [Line Number], dbo.OrderLine.OrderID, dbo.[Order].OrderNumber AS [Order], " &
"dbo.OrderLine.ProductID, dbo.Product.ProductCode, dbo.Product.ProductDescription AS Product, dbo.OrderLine.Quantity, COUNT(dbo.DespatchPack.DespatchPackId) " &
"AS [Units Dispatched], dbo.OrderLine.Quantity - COUNT(dbo.DespatchPack.DespatchPackId) AS QuantityRemaining, dbo.OrderLine.OrderUnitTypeID, dbo.OrderUnitType.OrderUnitTypeCode " &
"AS [Order Unit Type], dbo.OrderLine.PricePerUnit AS [Price Per Unit], dbo.OrderLine.DeletedDate AS [Deleted Date], dbo.OrderLine.ConcurTimeStamp AS [Concur Time Stamp]" &
", dbo.OrderLine.Amount, dbo.Despatch.DespatchID, dbo.Despatch.DespatchRef, dbo.OrderLine.Comments, dbo.Product.ExternalProductCode, dbo.OrderLine.FacilityId " &
"FROM dbo.Despatch INNER JOIN" &
" dbo.[Order] ON dbo.Despatch.OrderID = dbo.[Order].OrderID RIGHT OUTER JOIN" &
" dbo.DespatchPack ON dbo.Despatch.DespatchID = dbo.DespatchPack.DespatchId RIGHT OUTER JOIN" &
" dbo.OrderLine ON dbo.DespatchPack.DispatchedOrderLineId = dbo.OrderLine.OrderLineID AND " &
"dbo.[Order].OrderID = dbo.OrderLine.OrderID AND dbo.DespatchPack.DeletedDate = dbo.OrderLine.DeletedDate LEFT OUTER JOIN" &
" dbo.Product ON dbo.OrderLine.ProductID = dbo.Product.ProductId LEFT OUTER JOIN" &
" dbo.OrderUnitType ON dbo.OrderLine.OrderUnitTypeID = dbo.OrderUnitType.OrderUnitTypeID LEFT OUTER JOIN" &
" dbo.Despatch AS Despatch_1 ON dbo.OrderLine.DespatchId = Despatch_1.DespatchID" &
" GROUP BY dbo.OrderLine.OrderLineID, dbo.OrderLine.LineNumber, dbo.OrderLine.OrderID, dbo.[Order].OrderNumber, dbo.OrderLine.ProductID, dbo.Product.ProductCode" &
", dbo.Product.ProductDescription, dbo.OrderLine.Quantity, dbo.OrderLine.OrderUnitTypeID, dbo.OrderUnitType.OrderUnitTypeCode" &
", dbo.OrderLine.PricePerUnit, dbo.OrderLine.DeletedDate, dbo.OrderLine.ConcurTimeStamp, dbo.OrderLine.Amount, dbo.Despatch.DespatchID" &
", dbo.Despatch.DespatchRef, dbo.OrderLine.Comments , dbo.Product.ExternalProductCode, dbo.OrderLine.FacilityId" &
$" HAVING (dbo.OrderLine.DeletedDate >= GETDATE()) And (dbo.OrderLine.OrderID = @OrderID) And (dbo.OrderLine.OrderLineID <> - 1){enableFacilityOnOrderLineParams}"

        Dim db As Database = mSysArgs.Db
        Try
            Dim sqlCommand As DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(sqlCommand, "OrderID", DbType.Int32, orderId)
            ' @facilityId appears in the SQL only when the setting is on, so the parameter is
            ' bound under the same condition.
            If enableFacilityOnOrderLine Then
                db.AddInParameter(sqlCommand, "facilityId", DbType.Int32, facilityId)
            End If
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Finds the order's line for the group's product that is not an ordered product and carries
    ''' the default DespatchId, and creates that line if it cannot be opened. It then saves the line
    ''' and returns the save result or a Failed result.
    ''' </summary>
    Public Function OpenAutoTransferOrderLine(ByVal myDespatch As Despatch, ByVal myOrder As Order, group As IGrouping(Of Integer, Pack), ByVal errMsg As String) As IMethodResult
        '-------------------------------------------------------------------------------------------------------------------
        ' Opens or Creates an Order line for auto-transfer of pack unit types to a despatch
        '------------------------------------------------------------------------------------------------------------------
        'D-271 - need to use BO * not DB
        Dim filter As New OrderLine.FilterArguments
        Dim mret As IMethodResult
        filter.OrderId = myOrder.ID
        filter.ProductId = group.Key
        ' -1 selects lines not tied to a specific despatch.
        filter.DespatchId = -1 'use the default value
        filter.IsOrderedProduct = False
        ' Any non-success result, including no matching line, falls into the create branch below.
        mret = OpenRecordByFilterArguments(filter)
        If mret.Result <> IMethodResult.MethodResultStatus.Success Then
            ' A new line starts with quantity 0 and the Pack unit type, leaving quantities to be
            ' set by later despatch processing.
            AddNew()
            Me.OrderId = myOrder.ID
            Me.ProductId = group.Key
            Me.Quantity = 0
            Me.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.Pack
            Me.LineNumber = myOrder.OrderLines.Count + 1
            mret = SaveRecord()
            If mret.Result <> IMethodResult.MethodResultStatus.Success Then
                errMsg = mret.ErrorMessage
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, errMsg)
            End If
        Else
            ' The opened line is saved unchanged, and only a failure alters the returned result.
            mret = SaveRecord()
            If mret.Result <> IMethodResult.MethodResultStatus.Success Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Failed to updated Product Line Quantity." & mret.ErrorMessage)
            End If

        End If
        Return mret

    End Function

    ''' <summary>
    '''     Returns orderLine description containing Order, Customer, LineNumber and Product
    ''' </summary>
    Public Shared Function GetOrderLineDescription(ByVal sysArgs As ISystemArguments, ByVal orderLineId As Integer) As String
        ' Every failure path throws into the catch, so the method never throws and returns an
        ' empty string instead.
        Try
            ' Ids of zero or below are rejected before any database access.
            If orderLineId <= 0 Then
                Throw New Exception
            End If

            Dim lineRecord As New OrderLine(sysArgs)
            Dim orderTxt As String = String.Empty
            Dim descriptionString As String = String.Empty
            If lineRecord.OpenRecord(orderLineId).Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception
            End If

            descriptionString = "  Order: {0}" & vbCrLf &
                "  Customer: {1}" & vbCrLf &
                "  Line Number: {2}" & vbCrLf &
                "  Product: {3}"
            With lineRecord
                ' The order text joins number and version; for example, order 1234 version 2
                ' becomes "1234-2".
                orderTxt = String.Concat(.Order.OrderNumber, "-", .Order.VersionNo)
                Return String.Format(descriptionString, orderTxt, .Order.Customer.CustomerDescription, .LineNumber, .Product.UniqueDescription)
            End With

        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Lists the order's undeleted lines with product, produce, variety, grade and unit type
    ''' details, sorted by line number through dbo.fnSortNumericAlpha.
    ''' </summary>
    Public Function WebPortalDataFetch(orderId As Integer)
        Dim filter As New OrderLine.FilterArguments()
        filter.OrderId = orderId
        ' Keeps only lines whose DeletedDate lies after the current local time.
        filter.DeletedDate(">") = Now()
        Dim selectSql As String = ""
        Dim groupBySql As String = ""
        Dim orderSql As String = "ORDER BY dbo.fnSortNumericAlpha(LineNumber) ASC"

        selectSql = "SELECT OrderLine.OrderLineID, OrderLine.LineNumber, Produce.ProduceId, Produce.ProduceDescription, Product.ProductId, Product.ProductCode + ' - ' + Product.ProductDescription AS Product, " &
            "OrderUnitType.OrderUnitTypeID, OrderUnitType.OrderUnitTypeCode AS [Order Unit Type Code], OrderLine.Quantity, OrderLine.PricePerUnit, OrderLine.Amount, Variety.VarietyId, Variety.VarietyCode AS [Variety Code], " &
            "Grade.GradeId, Grade.GradeCode AS [Grade Code] FROM OrderLine INNER JOIN Product ON OrderLine.ProductID = Product.ProductId INNER JOIN " &
            "OrderUnitType ON OrderLine.OrderUnitTypeID = OrderUnitType.OrderUnitTypeID INNER JOIN " &
            "Produce ON Product.ProduceId = Produce.ProduceId INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN " &
            "Grade ON Product.GradeId = Grade.GradeId"

        ' The WHERE clause comes from the filter, so the order and deletion conditions above take
        ' effect only through this call.
        Dim whereSql As String = Data.CreateWhereFromArrayList(filter)

        Return Me.FetchList(filter, selectSql, whereSql, orderSql, groupBySql)
    End Function

    ''' <summary>
    ''' True when any despatch holding packs for this line is marked Exported.
    ''' </summary>
    Public ReadOnly Property HasFinalisedDispatches As Boolean
        Get
            ' Packs of an ordered-product line are attached to the lines that reference it through
            ' OrderedProductOrderLineId, so the query goes through that self-join.
            If IsOrderedProduct Then
                Dim filter As New FilterArguments()
                filter.Id = ID
                ' Retargets the Id filter to the OrderedOrderLine alias, so it matches the ordered
                ' line rather than the lines that carry the packs.
                filter.FilterParameters.ForEach(Sub(fp) fp.TableName = "OrderedOrderLine")
                ' Adds the default Despatch filter parameters, which Data.CreateCommand then
                ' applies alongside the Id filter.
                filter.MergeFilterArgs(New Despatch.FilterArguments)
                Dim sql As String =
                    vbCrLf &
                    "SELECT" & vbCrLf &
                    "CAST(MAX(CAST(Despatch.Exported AS INT)) AS BIT) AS Exported" & vbCrLf &
                    "FROM" & vbCrLf &
                    "DespatchPack" & vbCrLf &
                    "INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchID" & vbCrLf &
                    "INNER JOIN OrderLine ON DespatchPack.DispatchedOrderLineId = OrderLine.OrderLineID" & vbCrLf &
                    "INNER JOIN OrderLine AS OrderedOrderLine ON OrderLine.OrderedProductOrderLineId = OrderedOrderLine.OrderLineID" & vbCrLf

                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filter, sql)
                    Return Data.ExecuteScalar(Of Boolean)(mSysArgs, mDbTransaction, cmd, False)
                End Using
            Else
                ' This branch limits despatches to those whose DeletedDate equals
                ' Constants.EmptyDateValue.
                Dim filter As New FilterArguments
                filter.Id = ID
                filter.FilterParameters.Add(New FilterParameter(Despatch.TableName, "DeletedDate", DbType.DateTime, Constants.EmptyDateValue, "=", "DespatchDeletedDate"))
                Dim sql As String =
                    "SELECT MAX(CAST(Despatch.Exported AS int)) AS Expr1 " &
                    "FROM OrderLine " &
                    "INNER JOIN DespatchPack " &
                        "On OrderLine.OrderLineID = DespatchPack.DispatchedOrderLineId " &
                    "INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchID"

                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filter, sql)
                    ' MAX over the Exported flags as integers is above 0 when at least one
                    ' despatch is exported. 0 is passed as the fallback value when the query finds
                    ' no row.
                    Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0) > 0
                End Using
            End If

        End Get
    End Property


    ''' <summary>
    ''' Update all invoice lines for this order line with the same price. This is because
    ''' invoice are not expected to be associated with dispatches and therefore do not
    ''' automatically update by following the OrderLine to Dispatch link.
    ''' </summary>
    Private Function UpdateSalesInvoicePrices() As IMethodResult
        ' Starts as Success, so a line with no invoice lines reports success.
        Dim method As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        ' Invoice lines are matched on this line's ID and DeletedDate.
        For Each invoiceLine As SalesInvoiceLine In New SalesInvoiceLine(mSysArgs, mDbTransaction).ListAsSalesInvoiceLinesByOrderLineId(ID, DeletedDate)
            invoiceLine.UnitPrice = PricePerUnit
            method = invoiceLine.SaveRecord()
            ' Stops at the first failed save and returns its result; invoice lines saved before it
            ' keep the new price.
            If method.Result <> IMethodResult.MethodResultStatus.Success Then
                Return method
            End If
        Next

        Return method

    End Function

    ''' <summary>
    ''' Tests whether the row is unique in the table over the fields chosen below.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldsToCheck() As String = {}
        ' With order-line despatching enabled, a product may appear only once per sub-customer;
        ' otherwise an empty field list is passed.
        If Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching Then
            fieldsToCheck = {"ProductId", "SubCustomerId"}
        End If

        ' Converts the logical field names to the column names used in the DataTable.
        fieldsToCheck = GetMappedFieldNames(fieldsToCheck)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldsToCheck)

    End Function

    ''' <summary>
    ''' Reads the ProductRelationTypeId of a product that appears on at least one order line.
    ''' </summary>
    Public Function FetchOrderLineProductRelationType(productId As Integer) As Integer
        Dim filter As New FilterArguments
        filter.ProductId = productId
        Dim sql = "SELECT Product.ProductRelationTypeId FROM Product INNER JOIN OrderLine ON Product.ProductId = OrderLine.ProductID"
        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filter, sql)
            ' 1 is passed as the fallback value when no row matches.
            Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 1)
        End Using
    End Function

    ''' <summary>
    ''' Returns the PricePerUnit of the highest OrderLineID for this customer and product, or the
    ''' fallback 0.
    ''' </summary>
    Public Function GetCustomerProductLastPrice(customerId As Integer, productId As Integer) As Decimal
        Dim filter As New FilterArguments
        filter.ProductId = productId
        ' CustomerID lives on the Order table, so this filter depends on the join to [Order] in
        ' the statement below.
        filter.AddParameter(Order.TableName, "CustomerID", DbType.Int32, customerId, "=")
        Dim sqlStatement As String =
            "SELECT TOP(1) PricePerUnit" & vbCrLf &
            vbTab & vbTab & vbTab & "FROM OrderLine INNER JOIN" & vbCrLf &
            vbTab & vbTab & vbTab & "[Order] ON [Order].OrderID = OrderLine.OrderID "
        ' Descending OrderLineID with TOP(1) selects the line with the highest id, not the one
        ' with the latest date.
        Dim orderSql = " ORDER BY orderline.OrderLineID DESC"

        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filter, sqlStatement, orderSql)
            Return Data.ExecuteScalar(Of Decimal)(mSysArgs, mDbTransaction, cmd, 0)
        End Using
    End Function

#End Region

End Class
