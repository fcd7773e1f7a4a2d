' Reads rows from the purchase-order view into DataTables. One overload also adds derived GST,
' sales, credit, profit and in-store figures to the rows. The class stores a system-arguments
' object and a transaction from its constructor and passes both to the shared data helpers, which
' build the WHERE clause from a FilterArguments instance, create the command and fill the table.
' FilterArguments sets filters keyed by TABLE_NAME and the FieldNames constants, and
' GetPropertysFieldName maps property names onto those same column names. The profit path also
' queries two other view classes, and it looks up GSTRate records at most once per distinct
' invoice date in each call.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Reflection
Imports System.Data.Common

<DataContractAttribute()>
Public Class vw_PurchaseOrderData

    ''' <summary>
    ''' Passed unchanged to every CreateCommand and ExecuteDataTable call here, and to the
    ''' constructors of the two helper views used by the profit path.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Given to the data helpers so this class's own queries use the caller's transaction. The
    ''' helper views in the profit path are built with Nothing instead, so their queries are not
    ''' passed this transaction.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used as the table key in every FilterArguments call and returned by TableName, so it must
    ''' match the view name used in the SQL below.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PurchaseOrderData"

    ''' <summary>
    ''' Maps a member's Name to the view column used in filter expressions. Only the 28 listed
    ''' single-value property names are accepted. Anything else, including list properties such as
    ''' PurchaseOrderIds or the date-range methods, throws NotSupportedException. Two names change
    ''' case on the way through: "GstApplicable" returns "GSTApplicable" and "AbDescription" returns
    ''' "ABDescription".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "PurchaseOrderId"
                Return FieldNames.PurchaseOrderId
            Case "InvoiceDate"
                Return FieldNames.InvoiceDate
            Case "InvoiceNumber"
                Return FieldNames.InvoiceNumber
            Case "Total"
                Return FieldNames.Total
            Case "IsSundry"
                Return FieldNames.IsSundry
            Case "ChargeMethodId"
                Return FieldNames.ChargeMethodId
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "Price"
                Return FieldNames.Price
            Case "Quantity"
                Return FieldNames.Quantity
            Case "Priced"
                Return FieldNames.Priced
            Case "Code"
                Return FieldNames.Code
            Case "Description"
                Return FieldNames.Description
            Case "InwardsReceiptNumber"
                Return FieldNames.InwardsReceiptNumber
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "GstApplicable"
                Return FieldNames.GstApplicable
            Case "IsPackaging"
                Return FieldNames.IsPackaging
            Case "IsPalletType"
                Return FieldNames.IsPalletType
            Case "IsProduct"
                Return FieldNames.IsProduct
            Case "Id"
                Return FieldNames.Id
            Case "ProductId"
                Return FieldNames.ProductId
            Case "AccountingBranch"
                Return FieldNames.AccountingBranch
            Case "SubAccountingBranch"
                Return FieldNames.SubAccountingBranch
            Case "ExportSite"
                Return FieldNames.ExportSite
            Case "IpNumber"
                Return FieldNames.IpNumber
            Case "PropertyNumber"
                Return FieldNames.PropertyNumber
            Case "AccountName"
                Return FieldNames.AccountName
            Case "AbDescription"
                Return FieldNames.AbDescription
            Case "OrderInvoiceDate"
                Return FieldNames.OrderInvoiceDate
            ' The message names the rejected property, so callers can tell which member of an
            ' expression is not mapped.
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's name, so a derived type reports its own name rather than
    ''' TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Plain listing with no ORDER BY and no GROUP BY, so row order is whatever the database
    ''' returns. The 28 columns come back in the order of ListAsDataTableColumnIndex, so those
    ''' ordinals fit this overload's table.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty
        Dim dt As DataTable
        ' The column order here must stay in step with ListAsDataTableColumnIndex,
        ' FieldNames.ToArray and OpenRecordSelect, which all list the same 28 columns in the same
        ' order.
        Dim sql As String = "SELECT  dbo.vw_PurchaseOrderData.PurchaseOrderId, dbo.vw_PurchaseOrderData.InvoiceDate, dbo.vw_PurchaseOrderData.InvoiceNumber, dbo.vw_PurchaseOrderData.Total, dbo.vw_PurchaseOrderData.IsSundry, dbo.vw_PurchaseOrderData.ChargeMethodId, dbo.vw_PurchaseOrderData.SupplierId, dbo.vw_PurchaseOrderData.Price, dbo.vw_PurchaseOrderData.Quantity, dbo.vw_PurchaseOrderData.Priced, dbo.vw_PurchaseOrderData.Code, dbo.vw_PurchaseOrderData.Description, dbo.vw_PurchaseOrderData.InwardsReceiptNumber, dbo.vw_PurchaseOrderData.DeletedDate, dbo.vw_PurchaseOrderData.GSTApplicable, dbo.vw_PurchaseOrderData.IsPackaging, dbo.vw_PurchaseOrderData.IsPalletType, dbo.vw_PurchaseOrderData.IsProduct, dbo.vw_PurchaseOrderData.Id, dbo.vw_PurchaseOrderData.ProductId, dbo.vw_PurchaseOrderData.AccountingBranch, dbo.vw_PurchaseOrderData.SubAccountingBranch, dbo.vw_PurchaseOrderData.ExportSite, dbo.vw_PurchaseOrderData.IpNumber, dbo.vw_PurchaseOrderData.PropertyNumber, dbo.vw_PurchaseOrderData.AccountName, dbo.vw_PurchaseOrderData.ABDescription, dbo.vw_PurchaseOrderData.OrderInvoiceDate FROM dbo.vw_PurchaseOrderData"
        ' The WHERE text is built from the filters set on filterArgs. The empty ORDER BY and GROUP
        ' BY strings are passed through to CreateCommand unchanged.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command as soon as the table is filled. The returned
            ' DataTable does not depend on the command afterwards.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupByClause)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message; the
            ' original exception type and stack trace are not passed on.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are stored as given without any checks. Every query method in the class
    ''' relies on them.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Selects a different column set from the other overloads. It adds FacilityDescription,
    ''' ExternalLoadRef, KGs and five zero-valued placeholders, and it leaves out ExportSite,
    ''' IpNumber, PropertyNumber, AccountName, ABDescription and OrderInvoiceDate. Because of this,
    ''' ListAsDataTableColumnIndex does not fit the table it returns. After the read, it rewrites
    ''' Total for rows with charge method 15 and computes TotalGST for every row. It then either
    ''' allocates sale figures to product rows or sets them to zero.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments, applyProfitAndLossData As Boolean) As DataTable
        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty
        Dim dt As DataTable
        ' The five "0.00 AS" columns give numeric placeholders that the profit allocation
        ' overwrites for product rows. Non-product rows keep 0 in all five. Product rows also keep
        ' 0 when applyProfitAndLossData is False.
        Dim sql As String = "SELECT  dbo.vw_PurchaseOrderData.PurchaseOrderId, dbo.vw_PurchaseOrderData.InvoiceDate, dbo.vw_PurchaseOrderData.FacilityDescription, dbo.vw_PurchaseOrderData.Total, dbo.vw_PurchaseOrderData.IsSundry, dbo.vw_PurchaseOrderData.ChargeMethodId, dbo.vw_PurchaseOrderData.SupplierId, dbo.vw_PurchaseOrderData.Price, dbo.vw_PurchaseOrderData.Quantity, dbo.vw_PurchaseOrderData.Priced, dbo.vw_PurchaseOrderData.Code, dbo.vw_PurchaseOrderData.Description, dbo.vw_PurchaseOrderData.InwardsReceiptNumber, dbo.vw_PurchaseOrderData.DeletedDate, dbo.vw_PurchaseOrderData.GSTApplicable, dbo.vw_PurchaseOrderData.IsPackaging, dbo.vw_PurchaseOrderData.IsPalletType, dbo.vw_PurchaseOrderData.IsProduct, dbo.vw_PurchaseOrderData.Id, dbo.vw_PurchaseOrderData.ProductId, dbo.vw_PurchaseOrderData.AccountingBranch, dbo.vw_PurchaseOrderData.SubAccountingBranch, dbo.vw_PurchaseOrderData.InvoiceNumber, dbo.vw_PurchaseOrderData.ExternalLoadRef, dbo.vw_PurchaseOrderData.KGs, 0.00 AS ProfitPercentage, 0.00 AS AveragePricePerUnit, 0.00 AS CurrentProfit, 0.00 AS CurrentProfitPercentage, 0.00 AS CurrentAveragePricePerUnit FROM dbo.vw_PurchaseOrderData"
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Sorts by receipt number, then puts product rows first, then sundries, then pallet types,
        ' then orders by code. The charge-method pass and the in-store hand-out later in this
        ' method both walk rows in this order.
        orderByClause = "Order By InwardsReceiptNumber, IsProduct desc, IsSundry desc, IsPalletType desc, Code"
        Try
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupByClause)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' When a column with a DefaultValue is added after the table is filled, every existing
            ' row takes the default, so all rows start with Changed = False.
            Dim changedColumn As New DataColumn("Changed", GetType(Boolean))
            changedColumn.DefaultValue = False
            dt.Columns.Add(changedColumn)

            For Each row As DataRow In dt.Rows
                ' For rows with ChargeMethodId 15, Total becomes Price percent of the summed Total
                ' of the same purchase order's rows that are neither sundry nor packaging. For
                ' example, order rows with totals 1000 and 500 and a Price of 2 give 1500 * 2 /
                ' 100 = 30. Rows rewritten earlier in this loop contribute their new Total to
                ' later sums. A row of this kind can also count itself if it is not flagged sundry
                ' or packaging. A DBNull in any of the cast columns throws.
                If CInt(row("ChargeMethodId")) = 15 Then
                    row("Total") = dt.AsEnumerable().Where(Function(x) Not CBool(x("IsSundry")) AndAlso Not CBool(x("IsPackaging")) AndAlso CInt(x("PurchaseOrderId")) = CInt(row("PurchaseOrderId"))).Sum(Function(y) CDec(y("Total"))) * (CDec(row("Price")) / 100)
                End If
            Next

            ' Both tables start empty. They are filled only when applyProfitAndLossData is True
            ' and are read only inside that same condition further down.
            Dim saleTotals As New DataTable
            Dim instorePallets As New DataTable
            ' Caches one GSTRate per exact invoice date, time included, for this call only. Each
            ' distinct date therefore triggers at most one rate lookup.
            Dim gstRates As New Dictionary(Of Date, GSTRate)

            ' TotalGST defaults to 0. The four columns added below have no default, but every row
            ' is given a value for them in either the product branch or the zeroing loop.
            Dim totalGstColumn As New DataColumn("TotalGST", GetType(Decimal))
            totalGstColumn.DefaultValue = 0
            dt.Columns.Add(totalGstColumn)
            With dt.Columns
                .Add("SalesTotal", GetType(Decimal))
                .Add("TotalCredit", GetType(Decimal))
                .Add("Profit", GetType(Decimal))
                .Add("Instore", GetType(Decimal))
            End With

            If applyProfitAndLossData Then
                ' Collects the distinct purchase-order ids from the fetched rows, so each helper
                ' view is queried once for the whole set rather than once per order.
                Dim purchaseOrderIdList As List(Of Integer) = dt.AsEnumerable().Select(Function(s) s.NzInt("PurchaseOrderId")).Distinct().ToList()
                Dim saleTotalsFilter As New vw_PurchaseOrderSaleTotals.FilterArguments
                saleTotalsFilter.PurchaseOrderIds("=") = purchaseOrderIdList
                ' Rows.Find further down looks rows up by purchase-order id and product id, in
                ' that order. This table must therefore carry a two-column primary key in that
                ' order, or Find throws.
                saleTotals = New vw_PurchaseOrderSaleTotals(mSysArgs, Nothing).GetConsolidatedDataSource(saleTotalsFilter)
                Dim instoreFilter As New vw_PurchaseOrderInstorePallets.FilterArguments
                instoreFilter.PurchaseOrderIds("=") = purchaseOrderIdList
                ' Rows here are later matched by PurchaseOrderId and ProductId, and their
                ' InstorePallets values are summed for each group.
                instorePallets = New vw_PurchaseOrderInstorePallets(mSysArgs, Nothing).ListAsDataTable(instoreFilter)
            End If

            ' Groups on purchase order, product and the IsProduct flag together. Product and
            ' non-product rows that share an order and product id therefore land in separate
            ' groups, and only the product groups receive sale figures.
            For Each productGroup In dt.AsEnumerable().GroupBy(Function(r) New With {Key .poId = r.NzInt("PurchaseOrderId"), Key .productId = r.NzInt("ProductId"), Key .isProduct = CBool(r("IsProduct"))})
                For Each groupRow As DataRow In productGroup
                    ' GST-applicable rows get TotalGST = Total * (1 + rate / 100). For example, a
                    ' Total of 200 at a rate of 10 gives 220. Other rows copy Total unchanged.
                    If CBool(groupRow("GSTApplicable")) Then
                        If gstRates.Keys.Contains(CDate(groupRow("InvoiceDate"))) Then
                            groupRow("TotalGST") = CDec(groupRow("Total")) + CDec(groupRow("Total")) * (gstRates(CDate(groupRow("InvoiceDate"))).Rate / 100)
                        Else
                            Dim rate As New GSTRate
                            Dim rateFilter As New GSTRate.FilterArguments
                            ' Finds the rate whose StartDate is strictly before the invoice date
                            ' and whose EndDate is on or after it. An invoice dated exactly on a
                            ' rate's StartDate therefore does not match that rate.
                            rateFilter.StartDate("<") = CDate(groupRow("InvoiceDate"))
                            rateFilter.EndDate(">=") = CDate(groupRow("InvoiceDate"))
                            rate.OpenRecordByFilterArguments(rateFilter)
                            groupRow("TotalGST") = CDec(groupRow("Total")) + CDec(groupRow("Total")) * (rate.Rate / 100)
                            ' Stores the rate only after it has been used, so later rows with the
                            ' same invoice date take the cached branch above.
                            gstRates.Add(CDate(groupRow("InvoiceDate")), rate)
                        End If
                    Else
                        groupRow("TotalGST") = CDec(groupRow("Total"))
                    End If
                Next

                ' Only product groups get sale figures, and only when profit data was requested.
                ' Continue For then skips the zeroing loop for these groups.
                If applyProfitAndLossData AndAlso productGroup.Key.isProduct Then
                    ' Find returns Nothing when the sale totals have no row for this order and
                    ' product. In that case sales, credit and profit all stay 0 for the group.
                    Dim saleRow As DataRow = saleTotals.Rows.Find(New Object() {productGroup.Key.poId, productGroup.Key.productId})
                    Dim groupInstore = instorePallets.AsEnumerable().Where(Function(w) w.NzInt("PurchaseOrderId") = productGroup.Key.poId AndAlso w.NzInt("ProductId") = productGroup.Key.productId)
                    ' The group's total quantity is the denominator for each row's share. The
                    ' in-store sum on the next line is handed out row by row further down.
                    Dim totalQuantity As Decimal = productGroup.Sum(Function(x) x.NzDec("Quantity"))
                    Dim instoreRemaining As Decimal = groupInstore.Sum(Function(s) s.NzDec("InstorePallets"))
                    Dim salesTotal As Decimal = 0
                    Dim totalCredit As Decimal = 0
                    Dim profit As Decimal = 0
                    If saleRow IsNot Nothing Then
                        salesTotal = saleRow.NzDec("Total Sale")
                        totalCredit = saleRow.NzDec("Total Credit")
                        ' The stored profit is reduced by the credit before it is spread across
                        ' the rows. For example, Profit 500 with a credit of 50 leaves 450 to
                        ' allocate.
                        profit = saleRow.NzDec("Profit") - totalCredit
                    End If
                    For Each productRow As DataRow In productGroup
                        ' Each row's share is its quantity divided by the group total. For
                        ' example, quantities 30 and 10 give shares 0.75 and 0.25, so a salesTotal
                        ' of 800 splits into 600 and 200. A group total of zero or less gives
                        ' every row a share of 0.
                        Dim share As Decimal = If(totalQuantity > 0, productRow.NzDec("Quantity") / totalQuantity, 0)
                        ' This works out to salesTotal divided by the group's total quantity, the
                        ' same for every row. With the figures above, 800 / 40 = 20 per unit. A
                        ' row with zero quantity gets 0.
                        Dim averagePrice As Decimal = If(productRow.NzDec("Quantity") <> 0, salesTotal * share / productRow.NzDec("Quantity"), 0)
                        productRow("SalesTotal") = salesTotal * share
                        productRow("TotalCredit") = totalCredit * share
                        productRow("Profit") = profit * share
                        ' Computed as a fraction, not a percentage. For example, a profit of 150
                        ' on sales of 600 gives 0.25. It reads back the SalesTotal and Profit
                        ' values just written to the row, so those two assignments must come
                        ' first.
                        productRow("ProfitPercentage") = If(productRow.NzDec("SalesTotal") <> 0, productRow.NzDec("Profit") / productRow.NzDec("SalesTotal"), 0)
                        productRow("AveragePricePerUnit") = averagePrice
                        ' Uses the row's own GST-inclusive TotalGST as its cost. For example,
                        ' sales of 600, TotalGST of 440 and a credit of 20 give 140.
                        productRow("CurrentProfit") = productRow.NzDec("SalesTotal") - productRow.NzDec("TotalGST") - productRow.NzDec("TotalCredit")
                        ' The same difference as CurrentProfit, divided by SalesTotal, with 0
                        ' returned when there are no sales.
                        productRow("CurrentProfitPercentage") = If(productRow.NzDec("SalesTotal") <> 0, (productRow.NzDec("SalesTotal") - productRow.NzDec("TotalGST") - productRow.NzDec("TotalCredit")) / productRow.NzDec("SalesTotal"), 0)
                        ' Hands out the group's in-store quantity in row order, each row taking at
                        ' most its own Quantity. For example, 35 in store across rows of 30 and 10
                        ' gives 30 and then 5.
                        productRow("Instore") = Math.Min(instoreRemaining, productRow.NzDec("Quantity"))
                        instoreRemaining -= productRow.NzDec("Instore")
                    Next
                    Continue For
                End If

                ' Reached by non-product groups, and by every group when profit data was not
                ' requested. These rows get zeros so the added columns hold no DBNull.
                For Each otherRow As DataRow In productGroup
                    otherRow("SalesTotal") = 0
                    otherRow("TotalCredit") = 0
                    otherRow("Profit") = 0
                    otherRow("Instore") = 0
                Next
            Next

            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the same 28 columns as the first overload but with InvoiceNumber moved to the end.
    ''' From index 2 onward, ListAsDataTableColumnIndex therefore does not fit this table. It sorts
    ''' like the profit overload and adds the Changed column. The applyProfitAndLossData argument is
    ''' not read.
    ''' </summary>
    Public Function ListAsDataTableAccountRight(filterArgs As IFilterArguments, applyProfitAndLossData As Boolean) As DataTable
        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty
        Dim dt As DataTable
        Dim sql As String = "SELECT  dbo.vw_PurchaseOrderData.PurchaseOrderId, dbo.vw_PurchaseOrderData.InvoiceDate, dbo.vw_PurchaseOrderData.Total, dbo.vw_PurchaseOrderData.IsSundry, dbo.vw_PurchaseOrderData.ChargeMethodId, dbo.vw_PurchaseOrderData.SupplierId, dbo.vw_PurchaseOrderData.Price, dbo.vw_PurchaseOrderData.Quantity, dbo.vw_PurchaseOrderData.Priced, dbo.vw_PurchaseOrderData.Code, dbo.vw_PurchaseOrderData.Description, dbo.vw_PurchaseOrderData.InwardsReceiptNumber, dbo.vw_PurchaseOrderData.DeletedDate, dbo.vw_PurchaseOrderData.GSTApplicable, dbo.vw_PurchaseOrderData.IsPackaging, dbo.vw_PurchaseOrderData.IsPalletType, dbo.vw_PurchaseOrderData.IsProduct, dbo.vw_PurchaseOrderData.Id, dbo.vw_PurchaseOrderData.ProductId, dbo.vw_PurchaseOrderData.AccountingBranch, dbo.vw_PurchaseOrderData.SubAccountingBranch, dbo.vw_PurchaseOrderData.ExportSite, dbo.vw_PurchaseOrderData.IpNumber, dbo.vw_PurchaseOrderData.PropertyNumber, dbo.vw_PurchaseOrderData.AccountName, dbo.vw_PurchaseOrderData.ABDescription, dbo.vw_PurchaseOrderData.OrderInvoiceDate, dbo.vw_PurchaseOrderData.InvoiceNumber FROM dbo.vw_PurchaseOrderData"
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        orderByClause = "Order By InwardsReceiptNumber, IsProduct desc, IsSundry desc, IsPalletType desc, Code"
        Try
            Dim changedColumn As DataColumn
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupByClause)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' The column is added after the fill, so every existing row takes the False default.
            changedColumn = New DataColumn("Changed", GetType(Boolean))
            changedColumn.DefaultValue = False
            dt.Columns.Add(changedColumn)
            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Works per receipt number. It sums TotalGST over the receipt's non-product rows and subtracts
    ''' that cost from the product rows' Profit in proportion to their quantity. For example,
    ''' product quantities 30 and 10 with profits 300 and 100 and a non-product TotalGST of 80
    ''' become 240 and 80. It needs the Profit and TotalGST columns, which only the profit overload
    ''' adds.
    ''' </summary>
    Private Sub AdjustProfitForNonProductCosts(ByRef datTable As DataTable)
        Dim productRows As IEnumerable(Of DataRow)
        Dim totalProductQuantity As Decimal
        Dim nonProductCost As Decimal
        ' Receipt numbers are read through NzInt, so grouping follows the integer values that call
        ' returns rather than the raw varchar text.
        For Each receiptGroup In datTable.AsEnumerable().GroupBy(Function(row) row.NzInt("InwardsReceiptNumber"))
            productRows = receiptGroup.Where(Function(row) CBool(row("IsProduct")))
            Dim nonProductRows As IEnumerable(Of DataRow) = receiptGroup.Where(Function(row) Not CBool(row("IsProduct")))
            totalProductQuantity = productRows.Sum(Function(row) row.NzDec("Quantity"))
            nonProductCost = nonProductRows.Sum(Function(row) row.NzDec("TotalGST"))
            ' A receipt with no product quantity is left unchanged, which also avoids dividing by
            ' zero.
            If totalProductQuantity <> 0 Then
                For Each productRow As DataRow In productRows
                    Try
                        ' Rows with zero profit keep it, yet their quantity still counts in the
                        ' total, so their share of the cost is not moved onto other rows.
                        If productRow.NzDec("Profit") = 0 Then
                            Continue For
                        End If
                        productRow("Profit") = productRow.NzDec("Profit") - nonProductCost * (productRow.NzDec("Quantity") / totalProductQuantity)
                    Catch ex As Exception
                        ' Any failure while adjusting a row sets that row's Profit to 0, and the
                        ' loop continues with the remaining rows.
                        productRow("Profit") = 0
                    End Try
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inherits Filter Arguments from Base Filter Arguments
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Table PurchaseOrderId numeric(18, 0)
        ''' </summary>

        <RadPropertyKey("vw_PurchaseOrderData", "PurchaseOrderId")>
        <DisplayName("False")>
        Public Property PurchaseOrderId(Optional [arithOperator] As String = "=") As Int32
            Get
                ' The third argument is the default given to GetFilterValue; the other getters
                ' pass 0, an empty string, False or Date.MinValue in the same place.
                Return GetFilterValue(Of Int32)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.PurchaseOrderId, 0)
            End Get
            Set(value As Int32)
                ' The optional operator lets callers write PurchaseOrderId(">") = 5. The value is
                ' bound as DbType.Int32 under the view's column name.
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a filter on the same PurchaseOrderId column from a list of values, passing
        ''' "PurchaseOrderIds" as both extra SetFilter arguments. It is write-only, and
        ''' GetPropertysFieldName rejects its name.
        ''' </summary>
        Public WriteOnly Property [PurchaseOrderIds](Optional [arithOperator] As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Table InvoiceDate datetime
        ''' </summary>

        Public Property InvoiceDate(Optional [arithOperator] As String = "=") As Date
            Get
                ' Date.MinValue is the default here, as in the other date getters.
                Return GetFilterValue(Of Date)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.InvoiceDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Puts both bounds on InvoiceDate through one SetDateRange call rather than two
        ''' operator-keyed setters.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Table InvoiceNumber varchar(100)
        ''' </summary>

        Public Property InvoiceNumber(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.InvoiceNumber, "")
            End Get
            Set(value As String)
                ' Varchar columns are bound as DbType.AnsiString, matching the non-Unicode column
                ' type.
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table Total numeric(18, 2)
        ''' </summary>

        Public Property Total(Optional [arithOperator] As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Total, 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Total, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table IsSundry int
        ''' </summary>

        Public Property IsSundry(Optional [arithOperator] As String = "=") As Int32
            Get
                ' The column is an int, but the query methods read it with CBool, so zero means
                ' false and any other value means true.
                Return GetFilterValue(Of Int32)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IsSundry, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IsSundry, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table ChargeMethodId int
        ''' </summary>

        Public Property ChargeMethodId(Optional [arithOperator] As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.ChargeMethodId, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.ChargeMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [ChargeMethodIds](Optional [arithOperator] As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                ' A list filter on ChargeMethodId, built the same way as PurchaseOrderIds, with
                ' "ChargeMethodIds" passed as both extra arguments.
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.ChargeMethodId, DbType.Int32, value, arithOperator, "ChargeMethodIds", "ChargeMethodIds")
            End Set
        End Property

        ''' <summary>
        ''' Table SupplierId int
        ''' </summary>

        Public Property SupplierId(Optional [arithOperator] As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.SupplierId, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [SupplierIds](Optional [arithOperator] As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                ' A list filter on SupplierId, with "SupplierIds" passed as both extra arguments.
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        ''' <summary>
        ''' Table Price numeric(18, 2)
        ''' </summary>

        Public Property Price(Optional [arithOperator] As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Price, 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Price, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table Quantity numeric(18, 2)
        ''' </summary>

        Public Property Quantity(Optional [arithOperator] As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Quantity, 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table Priced bit
        ''' </summary>

        Public Property Priced(Optional [arithOperator] As String = "=") As Boolean
            Get
                ' A bit column, bound as DbType.Boolean with False as the default.
                Return GetFilterValue(Of Boolean)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Priced, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Priced, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table Code varchar(100)
        ''' </summary>

        Public Property Code(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Code, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Code, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table Description varchar(100)
        ''' </summary>

        Public Property Description(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Description, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Description, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table InwardsReceiptNumber varchar(20)
        ''' </summary>

        Public Property InwardsReceiptNumber(Optional [arithOperator] As String = "=") As String
            Get
                ' A varchar(20) filtered as a string, while AdjustProfitForNonProductCosts groups
                ' on the same column through NzInt.
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.InwardsReceiptNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.InwardsReceiptNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table DeletedDate datetime
        ''' </summary>

        Public Property DeletedDate(Optional [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Puts both bounds on DeletedDate through SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Table GSTApplicable bit
        ''' </summary>

        Public Property GstApplicable(Optional [arithOperator] As String = "=") As Boolean
            Get
                ' FieldNames.GstApplicable holds "GSTApplicable", so the filter uses the view's
                ' upper-case spelling.
                Return GetFilterValue(Of Boolean)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.GstApplicable, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table IsPackaging int
        ''' </summary>

        Public Property IsPackaging(Optional [arithOperator] As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IsPackaging, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IsPackaging, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table IsPalletType int
        ''' </summary>

        Public Property IsPalletType(Optional [arithOperator] As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IsPalletType, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IsPalletType, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table IsProduct int
        ''' </summary>

        Public Property IsProduct(Optional [arithOperator] As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IsProduct, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IsProduct, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table Id int
        ''' </summary>

        Public Property Id(Optional [arithOperator] As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Id, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [Ids](Optional [arithOperator] As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                ' A list filter on Id, with "Ids" passed as both extra arguments.
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.Id, DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property

        ''' <summary>
        ''' Table ProductId int
        ''' </summary>

        Public Property ProductId(Optional [arithOperator] As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.ProductId, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property [ProductIds](Optional [arithOperator] As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                ' A list filter on ProductId, with "ProductIds" passed as both extra arguments.
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Table AccountingBranch varchar(200)
        ''' </summary>

        Public Property AccountingBranch(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.AccountingBranch, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.AccountingBranch, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table SubAccountingBranch varchar(200)
        ''' </summary>

        Public Property SubAccountingBranch(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.SubAccountingBranch, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.SubAccountingBranch, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table ExportSite varchar(200)
        ''' </summary>

        Public Property ExportSite(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.ExportSite, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.ExportSite, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table IpNumber varchar(200)
        ''' </summary>

        Public Property IpNumber(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IpNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.IpNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table PropertyNumber varchar(200)
        ''' </summary>

        Public Property PropertyNumber(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.PropertyNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.PropertyNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table AccountName varchar(100)
        ''' </summary>

        Public Property AccountName(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.AccountName, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.AccountName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table AbDescription varchar(100)
        ''' </summary>

        Public Property AbDescription(Optional [arithOperator] As String = "=") As String
            Get
                ' FieldNames.AbDescription holds "ABDescription", the view's spelling.
                Return GetFilterValue(Of String)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.AbDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.AbDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Table OrderInvoiceDate datetime
        ''' </summary>

        Public Property OrderInvoiceDate(Optional [arithOperator] As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.OrderInvoiceDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.OrderInvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Puts both bounds on OrderInvoiceDate through SetDateRange.
        ''' </summary>
        Public Sub OrderInvoiceDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(vw_PurchaseOrderData.TABLE_NAME, vw_PurchaseOrderData.FieldNames.OrderInvoiceDate, fromDate, toDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column names as spelled in the view. Two of them differ in case from their constant names:
    ''' GstApplicable and AbDescription.
    ''' </summary>
    Public Class FieldNames
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const Total As String = "Total"
        Public Const IsSundry As String = "IsSundry"
        Public Const ChargeMethodId As String = "ChargeMethodId"
        Public Const SupplierId As String = "SupplierId"
        Public Const Price As String = "Price"
        Public Const Quantity As String = "Quantity"
        Public Const Priced As String = "Priced"
        Public Const Code As String = "Code"
        Public Const Description As String = "Description"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const IsPackaging As String = "IsPackaging"
        Public Const IsPalletType As String = "IsPalletType"
        Public Const IsProduct As String = "IsProduct"
        Public Const Id As String = "Id"
        Public Const ProductId As String = "ProductId"
        Public Const AccountingBranch As String = "AccountingBranch"
        Public Const SubAccountingBranch As String = "SubAccountingBranch"
        Public Const ExportSite As String = "ExportSite"
        Public Const IpNumber As String = "IpNumber"
        Public Const PropertyNumber As String = "PropertyNumber"
        Public Const AccountName As String = "AccountName"
        Public Const AbDescription As String = "ABDescription"
        Public Const OrderInvoiceDate As String = "OrderInvoiceDate"
        ''' <summary>
        ''' The same 28 columns in the same order as the first ListAsDataTable query, written
        ''' without the dbo.vw_PurchaseOrderData prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderId, InvoiceDate, InvoiceNumber, Total, IsSundry, ChargeMethodId, SupplierId, Price, Quantity, Priced, Code, Description, InwardsReceiptNumber, DeletedDate, GSTApplicable, IsPackaging, IsPalletType, IsProduct, Id, ProductId, AccountingBranch, SubAccountingBranch, ExportSite, IpNumber, PropertyNumber, AccountName, ABDescription, OrderInvoiceDate FROM dbo.vw_PurchaseOrderData"

        ''' <summary>
        ''' Returns the 28 column names in ListAsDataTableColumnIndex order; OpenRecordSelect is not
        ''' part of the array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PurchaseOrderId, InvoiceDate, InvoiceNumber, Total, IsSundry, ChargeMethodId, SupplierId, Price, Quantity, Priced, Code, Description, InwardsReceiptNumber, DeletedDate, GstApplicable, IsPackaging, IsPalletType, IsProduct, Id, ProductId, AccountingBranch, SubAccountingBranch, ExportSite, IpNumber, PropertyNumber, AccountName, AbDescription, OrderInvoiceDate}
        End Function
    End Class

    ''' <summary>
    ''' Ordinals of the columns returned by the first ListAsDataTable overload. The other two query
    ''' methods select different column orders, so these values do not fit their tables.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PurchaseOrderId = 0
        InvoiceDate = 1
        InvoiceNumber = 2
        Total = 3
        IsSundry = 4
        ChargeMethodId = 5
        SupplierId = 6
        Price = 7
        Quantity = 8
        Priced = 9
        Code = 10
        Description = 11
        InwardsReceiptNumber = 12
        DeletedDate = 13
        GstApplicable = 14
        IsPackaging = 15
        IsPalletType = 16
        IsProduct = 17
        Id = 18
        ProductId = 19
        AccountingBranch = 20
        SubAccountingBranch = 21
        ExportSite = 22
        IpNumber = 23
        PropertyNumber = 24
        AccountName = 25
        AbDescription = 26
        OrderInvoiceDate = 27
    End Enum
End Class
