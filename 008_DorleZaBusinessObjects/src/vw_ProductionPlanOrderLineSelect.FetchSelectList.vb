' Builds and runs one SQL query that lists the order lines of vw_ProductionPlanOrderLineSelect,
' each with a count of distinct products linked to that line in a given production plan. The
' constructor stores the system arguments and transaction, and FetchSelectList passes them to
' Data.CreateCommand and Data.ExecuteDataTable. The filter arguments become a separate where
' string handed to CreateCommand beside the finished statement.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text.RegularExpressions
Imports System.Data.Common

Partial Public Class vw_ProductionPlanOrderLineSelect
    ''' <summary>
    ''' Returns the same 30 columns plus MatchingLines at index 30, which ListAsDataTableColumnIndex
    ''' does not cover.
    ''' </summary>
    Public Function FetchSelectList(ByVal filterArgs As IFilterArguments, ByVal productionPlanId As Integer) As DataTable
        Dim SqlCode As String
        ' The filter text is not joined into SqlCode here; CreateCommand receives it as its own
        ' argument.
        Dim whereStr = CreateWhereFromArrayList(filterArgs)
        ' Columns and FromStr stay empty because SqlCode already names every column and the source
        ' view.
        Dim Columns = ""
        Dim FromStr = ""
        Dim Pre As String
        Dim PreJoin As String
        Dim Extra As String
        ' The LEFT OUTER JOIN keeps order lines that have no rows in the plan, and Extra turns
        ' their null count into 0.
        PreJoin = " LEFT OUTER JOIN CTE_MatchingLineCount ON CTE_MatchingLineCount.OrderLineID = vw_ProductionPlanOrderLineSelect.OrderLineID"
        ' For example, a line linked in the plan to products 5, 5 and 7 gets 2, and a line with no
        ' links gets 0 instead of null.
        Extra = ", ISNULL(CTE_MatchingLineCount.MatchingLines, 0) AS MatchingLines"
        ' Grouping by plan id and order line gives one row per order line, because the WHERE keeps
        ' a single plan. COUNT DISTINCT counts repeated links to the same product once.
        Pre = " WITH CTE_MatchingLineCount (OrderLineID, MatchingLines) " &
              "AS " &
              "(SELECT ProductionPlanToOrderLine.OrderLineID, COUNT(DISTINCT ProductionPlanToOrderLine.ProductId) AS MatchingLines " &
              "FROM ProductionPlan " &
              "INNER JOIN ProductionPlanToOrderLine ON ProductionPlan.ProductionPlanId = ProductionPlanToOrderLine.ProductionPlanId " &
              "WHERE (ProductionPlan.ProductionPlanId = " & productionPlanId & ") " &
              "GROUP BY ProductionPlan.ProductionPlanId" & ", ProductionPlanToOrderLine.OrderLineID)"

        ' Pre must come first, because a WITH clause has to open the statement.
        SqlCode = $"{Pre} " & "SELECT  dbo.vw_ProductionPlanOrderLineSelect.Selected, dbo.vw_ProductionPlanOrderLineSelect.CustomerID, dbo.vw_ProductionPlanOrderLineSelect.CustomerDescription, dbo.vw_ProductionPlanOrderLineSelect.OrderID, dbo.vw_ProductionPlanOrderLineSelect.OrderNumber, dbo.vw_ProductionPlanOrderLineSelect.OrderDate, dbo.vw_ProductionPlanOrderLineSelect.RequiredDate, dbo.vw_ProductionPlanOrderLineSelect.OrderLineID, dbo.vw_ProductionPlanOrderLineSelect.LineNumber, dbo.vw_ProductionPlanOrderLineSelect.ProductId, dbo.vw_ProductionPlanOrderLineSelect.Product, dbo.vw_ProductionPlanOrderLineSelect.ProduceId, dbo.vw_ProductionPlanOrderLineSelect.ProduceCode, dbo.vw_ProductionPlanOrderLineSelect.VarietyId, dbo.vw_ProductionPlanOrderLineSelect.VarietyCode, dbo.vw_ProductionPlanOrderLineSelect.GradeId, dbo.vw_ProductionPlanOrderLineSelect.GradeCode, dbo.vw_ProductionPlanOrderLineSelect.ProductSizeId, dbo.vw_ProductionPlanOrderLineSelect.ProductSizeCode, dbo.vw_ProductionPlanOrderLineSelect.HandlingUnitId, dbo.vw_ProductionPlanOrderLineSelect.HandlingUnitCode, dbo.vw_ProductionPlanOrderLineSelect.BrandID, dbo.vw_ProductionPlanOrderLineSelect.BrandCode, dbo.vw_ProductionPlanOrderLineSelect.OrderUnitTypeID, dbo.vw_ProductionPlanOrderLineSelect.OrderUnitTypeCode, dbo.vw_ProductionPlanOrderLineSelect.OrderedQuantity, dbo.vw_ProductionPlanOrderLineSelect.TotalRequested, dbo.vw_ProductionPlanOrderLineSelect.QtyToRequest, dbo.vw_ProductionPlanOrderLineSelect.OrderStatusID, dbo.vw_ProductionPlanOrderLineSelect.OrderStatusDescription" +
            $"{Extra} " & "FROM dbo.vw_ProductionPlanOrderLineSelect" +
            $"{PreJoin}"

        Try
            ' The Using block disposes the command once the table has been filled or an error is
            ' raised.
            Using Cmd = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlCode, whereStr, Columns, FromStr)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)
            End Using
        Catch Ex As Exception
            ' Callers get only a plain System.Exception with the original message, without the
            ' original exception type or inner exception.
            Throw New System.Exception(Ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction that every query in this class passes to its
    ''' command.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
