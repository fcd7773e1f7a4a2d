' Reads purchase order group rows from the vw_PurchaseOrderGroupsData view and reshapes them three
' ways: per-group totals with optional profit figures, one row per invoice line of each group, and
' an export table with one line per receipt and account grouping. Each list method builds a
' SELECT, adds a WHERE clause from an IFilterArguments instance, and runs it with the system
' arguments and transaction given to the constructor. It then fills in totals by querying
' vw_PurchaseOrderData for the invoice lines of each group's supplier that fall between the
' group's StartDate and EndDate. The nested FilterArguments class records the column filters,
' while FieldNames, the column index enum and GetPropertysFieldName tie property names to view
' columns.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()>
Public Class vw_PurchaseOrderGroupsData
    ''' <summary>
    ''' System arguments passed to every command, to the registry lookup and to each nested business
    ''' object this class creates (vw_PurchaseOrderData, GSTRate, PurchaseOrder).
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed with every command and to each nested vw_PurchaseOrderData query, so a group query
    ''' and its invoice-line lookups share one transaction.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Table key under which every FilterArguments filter is recorded; also returned by the
    ''' TableName property.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PurchaseOrderGroupsData"
    ''' <summary>
    ''' Records column filters against this view in the base class; the list methods hand the object
    ''' to CreateWhereFromArrayList and CreateCommand to build the WHERE clause and command.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey("vw_PurchaseOrderGroupsData", "PurchaseOrderPaymentGroupId")> _
        Public Property PurchaseOrderPaymentGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Getters read back the recorded value, passing 0 here (and "", False,
                ' Date.MinValue or 0.0 in the other properties) as the fallback.
                Return GetFilterValue(TABLE_NAME, "PurchaseOrderPaymentGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The optional index argument is the comparison operator passed to the base class,
                ' so SupplierId(">") = 5 records a greater-than comparison instead of equality.
                MyBase.SetFilter(TABLE_NAME, "PurchaseOrderPaymentGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of the same column: it filters PurchaseOrderPaymentGroupId against
        ''' a list of ids with two extra names for the base SetFilter, and has no getter, so the
        ''' list cannot be read back here.
        ''' </summary>
        Public WriteOnly Property PurchaseOrderPaymentGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "PurchaseOrderPaymentGroupId", DbType.Int32, value, arithOperator, "PurchaseOrderPaymentGroupIds", "PurchaseOrderPaymentGroupIds")
            End Set
        End Property
        Public Property PurchaseOrderGroupNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PurchaseOrderGroupNumber", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PurchaseOrderGroupNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property
        Public Property Finalised(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "Finalised", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "Finalised", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "InvoiceDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on InvoiceDate through the base SetDateRange rather than one
        ''' single-operator filter.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property Total(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(TABLE_NAME, "Total", 0.0)
            End Get
            Set(ByVal value As Double)
                MyBase.SetFilter(TABLE_NAME, "Total", DbType.Double, value, arithOperator)
            End Set
        End Property
        Public Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "StartDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "StartDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub StartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "StartDate", fromDate, toDate)
        End Sub
        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "EndDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "EndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "EndDate", fromDate, toDate)
        End Sub
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PurchaseOrderGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PurchaseOrderGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PurchaseOrderGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PurchaseOrderGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "PurchaseOrderGroupId", DbType.Int32, value, arithOperator, "PurchaseOrderGroupIds", "PurchaseOrderGroupIds")
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Column name constants for the view, in the same order as OpenRecordSelect, ToArray and
    ''' ListAsDataTableColumnIndex.
    ''' </summary>
    Public Class FieldNames
        Public Const PurchaseOrderPaymentGroupId As String = "PurchaseOrderPaymentGroupId"
        Public Const PurchaseOrderGroupNumber As String = "PurchaseOrderGroupNumber"
        Public Const SupplierId As String = "SupplierId"
        Public Const Finalised As String = "Finalised"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const Total As String = "Total"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const PurchaseOrderGroupId As String = "PurchaseOrderGroupId"
        ''' <summary>
        ''' Plain SELECT of the eleven named columns with no WHERE clause; the list methods below
        ''' build their own SELECTs with extra and computed columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderPaymentGroupId, PurchaseOrderGroupNumber, SupplierId, Finalised, InvoiceDate, DeletedDate, Total, StartDate, EndDate, SupplierDescription, PurchaseOrderGroupId FROM dbo.vw_PurchaseOrderGroupsData"
        ''' <summary>
        ''' Builds a new array on each call, so a caller may change it without touching the
        ''' constants.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PurchaseOrderPaymentGroupId, PurchaseOrderGroupNumber, SupplierId, Finalised, InvoiceDate, DeletedDate, Total, StartDate, EndDate, SupplierDescription, PurchaseOrderGroupId}
        End Function
    End Class
    ''' <summary>
    ''' Zero-based positions that follow the column order of FieldNames.ToArray and
    ''' OpenRecordSelect.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PurchaseOrderPaymentGroupId = 0
        PurchaseOrderGroupNumber = 1
        SupplierId = 2
        Finalised = 3
        InvoiceDate = 4
        DeletedDate = 5
        Total = 6
        StartDate = 7
        EndDate = 8
        SupplierDescription = 9
        PurchaseOrderGroupId = 10
    End Enum
    Public Overrides Function ToString() As String
        ' Uses the runtime type's name, so a derived class would report its own name rather than
        ' TABLE_NAME.
        Return Me.GetType.Name
    End Function
    Public ReadOnly Property TableName As String
        Get
            Return vw_PurchaseOrderGroupsData.TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Maps a reflected member to the view column used in filter expressions; each supported name
    ''' maps to itself, so the Select Case works as a whitelist. A MemberInfo named "SupplierId"
    ''' gives "SupplierId", while "Emailed" or "Selected", though present in the list queries, throw
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim retVal As String
        Select Case m.Name
            Case "PurchaseOrderPaymentGroupId"
                retVal = "PurchaseOrderPaymentGroupId"
            Case "PurchaseOrderGroupNumber"
                retVal = "PurchaseOrderGroupNumber"
            Case "SupplierId"
                retVal = "SupplierId"
            Case "Finalised"
                retVal = "Finalised"
            Case "InvoiceDate"
                retVal = "InvoiceDate"
            Case "DeletedDate"
                retVal = "DeletedDate"
            Case "Total"
                retVal = "Total"
            Case "StartDate"
                retVal = "StartDate"
            Case "EndDate"
                retVal = "EndDate"
            Case "SupplierDescription"
                retVal = "SupplierDescription"
            Case "PurchaseOrderGroupId"
                retVal = "PurchaseOrderGroupId"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return retVal
    End Function
    ''' <summary>
    ''' Only stores the context; nothing is opened or read until a list method is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    ''' <summary>
    ''' Returns one row per group with Total and TotalGST recomputed from its invoice lines and,
    ''' when applyProfitAndLossData is True, six extra Decimal columns summed from the same lines.
    ''' Invoice lines for all groups are fetched in a single query and matched to each group in
    ''' memory.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, applyProfitAndLossData As Boolean) As DataTable
        ' Beyond FieldNames this reads RequiresOperationalCosts as the bitwise NOT (~) of the
        ' DontChargeCosts bit, a constant 0 bit column named Selected, and Emailed. The Total read
        ' here is overwritten below from invoice lines.
        Dim selectStatement As String = "SELECT " & _
                                        " dbo.vw_PurchaseOrderGroupsData.PurchaseOrderPaymentGroupId" &
                                        ", dbo.vw_PurchaseOrderGroupsData.PurchaseOrderGroupNumber" &
                                        ", dbo.vw_PurchaseOrderGroupsData.SupplierId" &
                                        ", dbo.vw_PurchaseOrderGroupsData.Finalised" &
                                        ", dbo.vw_PurchaseOrderGroupsData.InvoiceDate" &
                                        ", dbo.vw_PurchaseOrderGroupsData.DeletedDate" &
                                        ", dbo.vw_PurchaseOrderGroupsData.Total" &
                                        ", dbo.vw_PurchaseOrderGroupsData.StartDate" &
                                        ", dbo.vw_PurchaseOrderGroupsData.EndDate" &
                                        ", dbo.vw_PurchaseOrderGroupsData.SupplierDescription" &
                                        ", ~dbo.vw_PurchaseOrderGroupsData.DontChargeCosts AS RequiresOperationalCosts" &
                                        ", CAST(0 AS Bit) as Selected" &
                                        ", dbo.vw_PurchaseOrderGroupsData.PurchaseOrderGroupId" &
                                        ", dbo.vw_PurchaseOrderGroupsData.Emailed" &
                                        " FROM dbo.vw_PurchaseOrderGroupsData"

        ' No GROUP BY or ORDER BY is used, so rows come back in whatever order the database
        ' returns them.
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        ' Built before the Try, so an exception from building the WHERE clause propagates as
        ' thrown instead of being rewrapped by the catch below.
        Dim filter As String = CreateWhereFromArrayList(filterArgs)
        Try
            Dim dataTable As DataTable
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, filter, groupBy, orderBy)
                dataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' TotalGST is not a view column; adding it with a default of 0 fills every existing
            ' row with 0 until the loop sets the real sum.
            Dim totalGSTColumn = New DataColumn("TotalGST", GetType(Decimal))
            totalGSTColumn.DefaultValue = 0
            dataTable.Columns.Add(totalGSTColumn)

            'Add columns for profit and loss data
            Dim po As New PurchaseOrder(mSysArgs)

            ' These columns get no default and stay DBNull until the loop below; both of its
            ' branches set all six for each row when the flag is on.
            If applyProfitAndLossData Then
                With dataTable.Columns
                    .Add("SalesTotal", GetType(Decimal))
                    .Add("TotalCredit", GetType(Decimal))
                    .Add("ProjectedProfit", GetType(Decimal))
                    .Add("ProjectedProfitPercentage", GetType(Decimal))
                    .Add("CurrentProfit", GetType(Decimal))
                    .Add("CurrentProfitPercentage", GetType(Decimal))
                End With
            End If

            'Get the start and End Date range from the rows
            'Create a filter args obj

            If dataTable.Rows.Count = 0 Then
                ' An empty result still carries TotalGST and any profit columns, so callers get
                ' the same schema either way.
                Return dataTable
            End If

            ' One filter covers every group: all groups' supplier ids and the earliest StartDate
            ' to the latest EndDate. Groups for supplier 7 on days 1–10 and supplier 9 on days
            ' 5–20 give SupplierIds {7, 9} and days 1–20; the per-row match below drops lines
            ' outside each group's own window.
            Dim invoiceFilterArguments As New vw_PurchaseOrderData.FilterArguments

            ' One entry is taken per group row, so a supplier with several groups appears more
            ' than once in the list.
            invoiceFilterArguments.SupplierIds("=") = (From x As DataRow In dataTable.AsEnumerable Select x.NzInt("SupplierId")).ToList
            ' StartDate and EndDate are cast directly, so every returned group must have both set
            ' for the Min and Max to succeed.
            Dim fromDate As Date = (From x As DataRow In dataTable.AsEnumerable Select CType(x("StartDate"), Date)).Min
            Dim toDate As Date = (From x As DataRow In dataTable.AsEnumerable Select CType(x("EndDate"), Date)).Max
            invoiceFilterArguments.InvoiceDateRangeSet(fromDate, toDate)

            ' The loop reads Total and TotalGST and, for profit data, SalesTotal, TotalCredit,
            ' CurrentProfit, Profit and IsProduct from this table; the second argument is True
            ' whatever applyProfitAndLossData is.
            Dim invoiceDataTable = New vw_PurchaseOrderData(mSysArgs, mdbTransaction).ListAsDataTable(invoiceFilterArguments, True)


            ' Each group row is updated in place, so the returned table is the one read from the
            ' view.
            For Each row As DataRow In dataTable.Rows
                ' Whole days, inclusive, as InvoiceDateRangeSet gives the query above and the
                ' ungrouped listing: an invoice dated any time on a group's StartDate or EndDate
                ' day is counted in that group, whatever time of day those dates carry (AddNew
                ' keeps the time of Now in them). If two groups for the same supplier have
                ' overlapping dates, both count the shared invoices.
                Dim invoiceRows = (From x As DataRow In invoiceDataTable Where CInt(x("SupplierId")) = CInt(row("SupplierId")) And CDate(x("InvoiceDate")) >= CDate(row("StartDate")).StartOfDay() And CDate(x("InvoiceDate")) <= CDate(row("EndDate")).EndOfDay())
                ' A group with no matching lines gets zero totals instead of keeping the view's
                ' Total.
                If invoiceRows.Count = 0 Then
                    row("Total") = 0
                    row("TotalGST") = 0
                    If applyProfitAndLossData Then
                        row("SalesTotal") = 0
                        row("TotalCredit") = 0
                        row("ProjectedProfit") = 0
                        row("ProjectedProfitPercentage") = 0
                        row("CurrentProfit") = 0
                        row("CurrentProfitPercentage") = 0
                    End If
                Else
                    ' CopyToDataTable needs at least one row, which the Count check above ensures;
                    ' the deferred query is evaluated again here.
                    Dim invoiceTable = invoiceRows.CopyToDataTable
                    If invoiceTable.Rows.Count > 0 Then
                        ' Totals are summed as Decimal, so each matched line needs non-null Total
                        ' and TotalGST for the casts to succeed.
                        row("Total") = (From x As DataRow In invoiceTable Select CType(x("Total"), Decimal)).Sum
                        row("TotalGST") = (From x As DataRow In invoiceTable Select CType(x("TotalGST"), Decimal)).Sum

                        If applyProfitAndLossData Then
                            row("SalesTotal") = (From x As DataRow In invoiceTable Select CType(x("SalesTotal"), Decimal)).Sum
                            row("TotalCredit") = (From x As DataRow In invoiceTable Select CType(x("TotalCredit"), Decimal)).Sum
                            row("CurrentProfit") = (From x As DataRow In invoiceTable Select CType(x("CurrentProfit"), Decimal)).Sum
                            ' ProjectedProfit sums the lines' Profit column, while CurrentProfit
                            ' sums their CurrentProfit column.
                            row("ProjectedProfit") = (From x As DataRow In invoiceTable Select CType(x("Profit"), Decimal)).Sum

                            ' The percentages use only lines flagged IsProduct with a nonzero
                            ' SalesTotal, so other lines do not enter either ratio.
                            Dim aggregateDataRows = (From x As DataRow In invoiceTable Where CType(x("IsProduct"), Boolean) = True AndAlso x.NzDec("SalesTotal") <> 0)

                            ' Denominator shared by both percentages below.
                            Dim productSalesTotal = (From dr As DataRow In aggregateDataRows Select dr.NzDec("SalesTotal")).Sum

                            'Current Profit Percentage

                            If productSalesTotal <> 0 Then
                                row("CurrentProfitPercentage") = (From dr As DataRow In aggregateDataRows Select dr.NzDec("SalesTotal") - dr.NzDec("TotalGST")).Sum / productSalesTotal
                                ' Stored as a fraction, not multiplied by 100: product lines with
                                ' SalesTotal 200 and 300 and Profit 50 and 25 give 75 / 500 =
                                ' 0.15.
                                row("ProjectedProfitPercentage") = (From dr As DataRow In aggregateDataRows Select dr.NzDec("Profit")).Sum / productSalesTotal
                            Else
                                ' Reached when the product SalesTotal values cancel out, such as
                                ' +50 and -50, so the division by zero is avoided and both ratios
                                ' become 0.
                                row("CurrentProfitPercentage") = 0
                                row("ProjectedProfitPercentage") = 0
                            End If

                        End If
                    End If
                End If
            Next
            Return dataTable
        Catch ex As Exception
            ' Only the message is kept; the original exception type, inner exception and stack
            ' trace are lost to callers.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Expands each group selected by filterArgs into one row per invoice line, merging sundry
    ''' lines that share Description and Price into a single row. Group fields are repeated on every
    ''' line row. Unless ignoreZeroPriceValidation is True, a group without nonzero-price lines
    ''' throws and aborts the whole listing.
    ''' </summary>
    Public Function ListAsDataTableUnGrouped(ByVal filterArgs As IFilterArguments, Optional ignoreZeroPriceValidation As Boolean = False) As DataTable
        ' The constant columns from ProductId through SubAccountingBranch exist only to give the
        ' cloned output table its schema; their values are filled from invoice lines below.
        Dim selectStatement As String = "SELECT " & _
                                        " dbo.vw_PurchaseOrderGroupsData.PurchaseOrderPaymentGroupId" &
                                        ", dbo.vw_PurchaseOrderGroupsData.PurchaseOrderGroupNumber" &
                                        ", dbo.vw_PurchaseOrderGroupsData.SupplierId" &
                                        ", dbo.vw_PurchaseOrderGroupsData.SupplierCode" &
                                        ", dbo.vw_PurchaseOrderGroupsData.SupplierDescription" &
                                        ", dbo.vw_PurchaseOrderGroupsData.Finalised" &
                                        ", dbo.vw_PurchaseOrderGroupsData.InvoiceDate" &
                                        ", dbo.vw_PurchaseOrderGroupsData.DeletedDate" &
                                        ", dbo.vw_PurchaseOrderGroupsData.Total" &
                                        ", dbo.vw_PurchaseOrderGroupsData.StartDate" &
                                        ", dbo.vw_PurchaseOrderGroupsData.EndDate" &
                                        ", CAST(0 AS Bit) as Selected" &
                                        ", dbo.vw_PurchaseOrderGroupsData.PurchaseOrderGroupId" &
                                        ", dbo.vw_PurchaseOrderGroupsData.Emailed" &
                                        ", dbo.vw_PurchaseOrderGroupsData.Exported" &
                                        ", 0 as ProductId" &
                                        ", '' as ProductCode" &
                                        ", '' as ProductDescription" &
                                        ", 0.00 as UnitCost" &
                                        ", 0.00 as Quantity" &
                                        ", 0 as GSTApplicable" &
                                        ", '' as AccountingBranch" &
                                        ", '' as SubAccountingBranch" &
                                        " FROM dbo.vw_PurchaseOrderGroupsData"

        Dim groupBy As String = ""
        Dim orderBy As String = ""
        Dim filter As String = CreateWhereFromArrayList(filterArgs)
        Try
            Dim dataTable As DataTable
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, filter, groupBy, orderBy)
                dataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' Added before the Clone below so the output table carries TotalGST too.
            Dim totalGSTColumn = New DataColumn("TotalGST", GetType(Decimal))
            totalGSTColumn.DefaultValue = 0
            dataTable.Columns.Add(totalGSTColumn)

            'Get the Invoice Rows
            'Create a filter args obj
            Dim unGroupedDataTable = dataTable.Clone

            ' Unlike ListAsDataTable, this runs one vw_PurchaseOrderData query per group row.
            For Each row As DataRow In dataTable.Rows
                Dim invoiceFilterArguments As New vw_PurchaseOrderData.FilterArguments
                ' A group's lines are its supplier's lines dated within its own StartDate–EndDate
                ' range; the Price filter below leaves out zero-price lines.
                invoiceFilterArguments.SupplierId("=") = row("SupplierId")
                invoiceFilterArguments.InvoiceDateRangeSet(row("StartDate"), row("EndDate"))
                invoiceFilterArguments.Price("<>") = 0
                Dim invoiceDataTable = New vw_PurchaseOrderData(mSysArgs, mdbTransaction).ListAsDataTable(invoiceFilterArguments, False)

                ' These sums go on the source group row, which is not returned; output rows carry
                ' per-line figures instead.
                If invoiceDataTable.Rows.Count > 0 Then
                    row("Total") = (From x As DataRow In invoiceDataTable Select CType(x("Total"), Decimal)).Sum
                    row("TotalGST") = (From x As DataRow In invoiceDataTable Select CType(x("TotalGST"), Decimal)).Sum
                Else
                    ' With ignoreZeroPriceValidation set, a group with no lines just adds no rows
                    ' to the output.
                    If Not ignoreZeroPriceValidation Then
                        Throw New Exception("No non zero price lines found for this invoice")
                    End If
                End If
                ' Description-plus-Price keys of sundry lines already written; recreated for each
                ' group, so merging never crosses groups.
                Dim linesAlreadyAddedList As New List(Of String)()

                For Each invoiceDataRow As DataRow In invoiceDataTable.Rows
                    Dim newDataRow = unGroupedDataTable.NewRow
                    ' Non-sundry lines are always written, while a sundry line is written only the
                    ' first time its key appears in this group; when skipped, the NewRow above is
                    ' never added.
                    If Not CType(invoiceDataRow("IsSundry"), Boolean) OrElse Not linesAlreadyAddedList.Contains(CStr(invoiceDataRow("Description")) & CStr(invoiceDataRow("Price"))) Then
                        newDataRow("PurchaseOrderPaymentGroupId") = row("PurchaseOrderPaymentGroupId")
                        newDataRow("PurchaseOrderGroupNumber") = row("PurchaseOrderGroupNumber")
                        newDataRow("SupplierId") = row("SupplierId")
                        newDataRow("SupplierCode") = row("SupplierCode")
                        newDataRow("SupplierDescription") = row("SupplierDescription")
                        newDataRow("Finalised") = row("Finalised")
                        ' InvoiceDate comes from the group, not from the invoice line.
                        newDataRow("InvoiceDate") = row("InvoiceDate")
                        newDataRow("DeletedDate") = row("DeletedDate")
                        ' For a sundry line, Total, TotalGST and Quantity are summed over every
                        ' line in the group with the same Description and Price. Sundry "Freight"
                        ' lines at Price 10 with Quantity 2 and 3 and Total 20 and 30 give one row
                        ' with Quantity 5, Total 50 and UnitCost 10.
                        newDataRow("Total") = If(CType(invoiceDataRow("IsSundry"), Boolean), (From x In invoiceDataTable Where CStr(x("Description")) = CStr(invoiceDataRow("Description")) AndAlso CDec(x("Price")) = CDec(invoiceDataRow("Price"))).AsEnumerable.Sum(Function(z) CDec(z("Total"))), invoiceDataRow("Total"))
                        newDataRow("TotalGST") = If(CType(invoiceDataRow("IsSundry"), Boolean), (From x In invoiceDataTable Where CStr(x("Description")) = CStr(invoiceDataRow("Description")) AndAlso CDec(x("Price")) = CDec(invoiceDataRow("Price"))).AsEnumerable.Sum(Function(z) CDec(z("TotalGST"))), invoiceDataRow("TotalGST"))
                        newDataRow("StartDate") = row("StartDate")
                        newDataRow("EndDate") = row("EndDate")
                        newDataRow("SupplierDescription") = row("SupplierDescription")
                        newDataRow("Selected") = row("Selected")
                        newDataRow("PurchaseOrderGroupId") = row("PurchaseOrderGroupId")
                        newDataRow("Exported") = row("Exported")
                        newDataRow("Emailed") = row("Emailed")

                        newDataRow("ProductId") = invoiceDataRow("ProductId")
                        ' Sundry lines use their Description as ProductCode; other lines use the
                        ' product Code.
                        newDataRow("ProductCode") = If(CType(invoiceDataRow("IsSundry"), Boolean), invoiceDataRow("Description"), invoiceDataRow("Code"))
                        newDataRow("ProductDescription") = invoiceDataRow("Description")
                        newDataRow("Quantity") = If(CType(invoiceDataRow("IsSundry"), Boolean), (From x In invoiceDataTable Where CStr(x("Description")) = CStr(invoiceDataRow("Description")) AndAlso CDec(x("Price")) = CDec(invoiceDataRow("Price"))).AsEnumerable.Sum(Function(z) CDec(z("Quantity"))), invoiceDataRow("Quantity"))
                        newDataRow("GSTApplicable") = invoiceDataRow("GSTApplicable")
                        newDataRow("AccountingBranch") = invoiceDataRow("AccountingBranch")
                        newDataRow("SubAccountingBranch") = invoiceDataRow("SubAccountingBranch")
                        ' UnitCost is the line's Price as read, even for a merged sundry row.
                        newDataRow("UnitCost") = invoiceDataRow("Price")
                        unGroupedDataTable.Rows.Add(newDataRow)
                        ' The key is recorded only after the row is added, so later lines with the
                        ' same key are skipped.
                        If CType(invoiceDataRow("IsSundry"), Boolean) Then
                            linesAlreadyAddedList.Add(CStr(invoiceDataRow("Description")) & CStr(invoiceDataRow("Price")))
                        End If


                    End If

                Next
            Next
            ' Rows appear in group order, then in invoice-line order within each group.
            Return unGroupedDataTable
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Builds an export table for the groups selected by filterArgs. Each group's invoice lines are
    ''' split by receipt number, and each receipt yields one line per combination of sundry flag,
    ''' ABDescription, AccountingBranch and GST flag, with amounts and tax stored as formatted text.
    ''' A blank row separates consecutive receipts, and the grouping columns are dropped before
    ''' returning.
    ''' </summary>
    Public Function ListAsDataTableAccountRight(ByVal filterArgs As IFilterArguments) As DataTable
        ' Most columns are placeholders ('' or constants) that fix the output schema, and most are
        ' string columns, so amounts and dates written later are stored as text. The InvoiceNo
        ' read here is replaced on each written line by the receipt's InvoiceNumber.
        Dim selectStatement As String = "SELECT " & "dbo.vw_PurchaseOrderGroupsData.StartDate, dbo.vw_PurchaseOrderGroupsData.EndDate, dbo.vw_PurchaseOrderGroupsData.SupplierId, '' as AccountName, '' as AccountNumber, '' as NameOnCard, '' as TaxAmount, dbo.vw_PurchaseOrderGroupsData.PurchaseOrderGroupNumber AS InvoiceNo, '5' as PaymentTerms, '' as CustomerPO, '' as TaxCode, '' as AccountNo, '' as Rate, 0.00 as Quantity, '' as Amount, '' as Description, '' as Inclusive, '' as JournalMemo, '' as JobNumber, '' as Date, dbo.vw_PurchaseOrderGroupsData.InvoiceDate FROM dbo.vw_PurchaseOrderGroupsData"
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        Dim filter As String = CreateWhereFromArrayList(filterArgs)
        Try
            Dim dataTable As DataTable
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, filter, groupBy, orderBy)
                dataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

            End Using
            ' DefaultJobNumberId chooses which line column fills JobNumber, and
            ' MyobArPOAccountNumber is the account for every non-sundry line.
            Dim appRegistryWrapper = Registry.AppReg(mSysArgs)

            Dim defaultJobNumberId = appRegistryWrapper.DefaultJobNumberId
            Dim myobArPOAccountNumber = appRegistryWrapper.MyobArPOAccountNumber
            ' One GSTRate instance is reused across all groups and receipts and reloaded only when
            ' needed by the check below.
            Dim gstRate = New GSTRate(mSysArgs)

            'Get the Invoice Rows
            'Create a filter args obj
            Dim unGroupedDataTable = dataTable.Clone

            ' Spans the whole export, so the blank separator row goes before every receipt except
            ' the first, even across groups.
            Dim firstLine = True
            For Each row As DataRow In dataTable.Rows
                Dim invoiceFilterArguments As New vw_PurchaseOrderData.FilterArguments
                invoiceFilterArguments.SupplierId("=") = row("SupplierId")
                invoiceFilterArguments.InvoiceDateRangeSet(row("StartDate"), row("EndDate"))
                invoiceFilterArguments.Price("<>") = 0
                ' The loop reads InwardsReceiptNumber, OrderInvoiceDate, IsSundry, ABDescription,
                ' AccountingBranch, GSTApplicable, InvoiceNumber, AccountName, Description, Price,
                ' Quantity, Total, ExportSite, PropertyNumber and IpNumber from this table.
                Dim invoiceDataTable = New vw_PurchaseOrderData(mSysArgs, mdbTransaction).ListAsDataTableAccountRight(invoiceFilterArguments, False)

                ' Unlike ListAsDataTableUnGrouped there is no flag to skip this check; one group
                ' without nonzero-price lines aborts the whole export.
                If invoiceDataTable.Rows.Count = 0 Then
                    Throw New Exception("No non zero price lines found for this invoice")
                End If
                ' Receipt-Description-Price keys of sundry lines already written for this group;
                ' recreated for each group row.
                Dim linesAlreadyAddedList As New List(Of String)()
                ' Receipts are taken as strings and come out in order of their first appearance in
                ' the query result.
                For Each group In invoiceDataTable.AsEnumerable.GroupBy(Function(g) New With {Key .receipt = CStr(g("InwardsReceiptNumber"))})

                    ' The separator row has every column DBNull.
                    If firstLine = False Then
                        unGroupedDataTable.Rows.Add(unGroupedDataTable.NewRow)
                    End If
                    firstLine = False
                    ' The rate is reloaded when none is loaded (ID 0) or the receipt's first
                    ' OrderInvoiceDate falls outside the loaded rate's range. Only that first line
                    ' is checked, so every line of a receipt uses the same rate.
                    If CInt(gstRate.ID) = 0 OrElse (CDate(group.ElementAtOrDefault(0).Item("OrderInvoiceDate")) > gstRate.EndDate OrElse CDate(group.ElementAtOrDefault(0).Item("OrderInvoiceDate")) < gstRate.StartDate) Then
                        Dim gstRateFilterArguments As New GSTRate.FilterArguments
                        ' The lookup needs StartDate <= date <= EndDate, so a date equal to
                        ' either bound matches by this filter.
                        gstRateFilterArguments.StartDate("<=") = CDate(group.ElementAtOrDefault(0).Item("OrderInvoiceDate"))
                        gstRateFilterArguments.EndDate(">=") = CDate(group.ElementAtOrDefault(0).Item("OrderInvoiceDate"))
                        gstRate.OpenRecordByFilterArguments(gstRateFilterArguments)
                    End If
                    ' Each subgroup becomes one export line, so a receipt's lines sharing the four
                    ' key values are summed; fields outside the key, such as AccountName,
                    ' Description, ExportSite and job numbers, come from the subgroup's first
                    ' line.
                    For Each invoiceDataRow In group.GroupBy(Function(g) New With {Key .isSundry = CBool(g("IsSundry")), Key .description = g("ABDescription"), Key .accountNo = g("AccountingBranch"), Key .gstApplicable = CBool(g("GSTApplicable"))})
                        Dim newDataRow = unGroupedDataTable.NewRow
                        ' Since subgroup keys are already distinct, a sundry subgroup is skipped
                        ' only when an earlier one in the same receipt began with the same
                        ' Description and Price.
                        Dim lineAlreadyAdded = String.Format("{0}-{1}-{2}", group.Key.receipt, invoiceDataRow.ElementAtOrDefault(0).NzStr("Description"), invoiceDataRow.ElementAtOrDefault(0).NzStr("Price"))
                        If Not invoiceDataRow.Key.isSundry OrElse Not linesAlreadyAddedList.Contains(lineAlreadyAdded) Then
                            newDataRow("InvoiceNo") = group.ElementAtOrDefault(0).Item("InvoiceNumber")
                            ' Date is the group's InvoiceDate written as a short date string in
                            ' the current culture.
                            newDataRow("Date") = CDate(row("InvoiceDate")).ToShortDateString
                            newDataRow("StartDate") = row("StartDate")
                            newDataRow("EndDate") = row("EndDate")
                            newDataRow("SupplierId") = row("SupplierId")
                            ' AccountNumber, NameOnCard, PaymentTerms and Inclusive copy the group
                            ' row's placeholder values from the SELECT.
                            newDataRow("AccountNumber") = row("AccountNumber")
                            newDataRow("NameOnCard") = row("NameOnCard")
                            newDataRow("PaymentTerms") = row("PaymentTerms")
                            ' The receipt number is what fills CustomerPO.
                            newDataRow("CustomerPO") = group.Key.receipt
                            newDataRow("Inclusive") = row("Inclusive")
                            newDataRow("AccountName") = invoiceDataRow.ElementAtOrDefault(0).Item("AccountName")
                            ' GST-applicable subgroups get the loaded rate's TaxType; others get
                            ' the literal "FRE".
                            If invoiceDataRow.ElementAtOrDefault(0).Item("GSTApplicable") Then
                                newDataRow("TaxCode") = gstRate.TaxType
                            Else
                                newDataRow("TaxCode") = "FRE"
                            End If

                            ' Non-sundry lines post to the registry account number; sundry lines
                            ' post to their own AccountingBranch.
                            newDataRow("AccountNo") = If(Not invoiceDataRow.Key.isSundry, myobArPOAccountNumber, invoiceDataRow.ElementAtOrDefault(0).Item("AccountingBranch"))
                            ' Formatted with the current culture: quantities 1.5 and 2.5 give
                            ' "4.0000", and totals 100 and 50 give an Amount of "$150.00".
                            newDataRow("Quantity") = invoiceDataRow.Sum(Function(s) s.NzDec("Quantity")).ToString("n4")
                            newDataRow("Amount") = String.Format("${0}", invoiceDataRow.Sum(Function(s) s.NzDec("Total")).ToString("n2"))
                            ' Rate is derived from the Amount and Quantity just stored on the row,
                            ' and stays '' when Quantity reads as zero, so no division by zero
                            ' occurs.
                            If newDataRow.NzDec("Quantity") <> 0 Then
                                newDataRow("Rate") = String.Format("${0}", (newDataRow.NzDec("Amount") / newDataRow.NzDec("Quantity")).ToString("n6"))
                            End If
                            newDataRow("Description") = If(Not invoiceDataRow.Key.isSundry, invoiceDataRow.ElementAtOrDefault(0).Item("ABDescription"), invoiceDataRow.ElementAtOrDefault(0).Item("Description"))
                            newDataRow("JournalMemo") = String.Format("Purchase; {0}", CStr(invoiceDataRow.ElementAtOrDefault(0).Item("ExportSite")))

                            ' DefaultJobNumberId 1 picks PropertyNumber; any other value picks
                            ' IpNumber.
                            newDataRow("JobNumber") = If(defaultJobNumberId = 1, invoiceDataRow.ElementAtOrDefault(0).Item("PropertyNumber"), invoiceDataRow.ElementAtOrDefault(0).Item("IpNumber"))
                            ' gstRate.Rate is treated as a percentage of the summed Total: 150 at
                            ' Rate 10 gives 150 × 0.1 = "$15.00"; subgroups without GST get
                            ' "$0.00".
                            newDataRow("TaxAmount") = If(invoiceDataRow.ElementAtOrDefault(0).Item("GSTApplicable"), String.Format("${0}", (invoiceDataRow.Sum(Function(s) s.NzDec("Total")) * (gstRate.Rate / CDec(100))).ToString("n2")), "$0.00")
                            unGroupedDataTable.Rows.Add(newDataRow)
                            If invoiceDataRow.Key.isSundry Then
                                linesAlreadyAddedList.Add(lineAlreadyAdded)
                            End If

                        End If
                    Next
                Next
            Next

            ' These columns were carried only while building rows; removing them leaves the export
            ' columns in the SELECT's order.
            unGroupedDataTable.Columns.Remove("SupplierId")
            unGroupedDataTable.Columns.Remove("StartDate")
            unGroupedDataTable.Columns.Remove("EndDate")
            unGroupedDataTable.Columns.Remove("InvoiceDate")

            Return unGroupedDataTable
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
