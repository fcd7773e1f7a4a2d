' Builds the DataTables behind payment, levy, stock, despatch, credit note and summary reports,
' each read from one database view. The methods come in two kinds. A ByColumn method lists the
' distinct, sorted values of one view column for a criteria picker. A DataSource method turns a
' criteria object into a WHERE clause with Data.CreateWhereFromArrayList, builds a command with
' Data.CreateCommand and fills a table with Data.ExecuteDataTable. Where a report needs grouping,
' a private _CustomizeSQL step rewrites the SQL pieces by reference before the command is built.
' The credit note report also adds GST columns to the fetched rows.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Partial Public Class ReportDataFactory
    Implements IReportDataFactory


    ''' <summary>
    ''' Rewrites selectText and groupByText so the deductions summary is aggregated at the level
    ''' chosen by args.GroupByCriteria. The where and orderByCondition arguments are passed by
    ''' reference but left as they are.
    ''' </summary>
    Private Shared Sub GetSupplierDeductionsSummaryDataSource_CustomizeSQL(ByRef selectText As String, ByRef where As String, ByRef orderByCondition As String, ByRef groupByText As String, args As SupplierDeductionsSummaryCriteriaArguments)
        Dim groupByField As String = ""
        Dim uniqueRowIdFields As String = ""
        ' Each case picks an ID and label pair to group on, plus an expression for UniqueRowID.
        ' Every column in that expression is also in the GROUP BY, which SQL needs for a
        ' non-aggregated select item.
        Select Case args.GroupByCriteria
            Case SupplierDeductionsSummaryGroupByCriteriaIndex.Deduction
                groupByField = "DeductionTypeID, DeductionTypeCode"
                ' When grouping by deduction, the deduction type ID alone identifies the group, so
                ' no composite key is built.
                uniqueRowIdFields = "DeductionTypeID"
            Case SupplierDeductionsSummaryGroupByCriteriaIndex.ChargeMethod
                groupByField = "ChargeMethodID, ChargeMethodDescription"
                ' Here and in the cases below, the key joins the group's ID to the deduction type
                ' ID. For example, ChargeMethodID 4 with DeductionTypeID 7 gives '4-7'.
                uniqueRowIdFields = "cast(ChargeMethodID as varchar) + '-' + cast(DeductionTypeID as varchar)"
            Case SupplierDeductionsSummaryGroupByCriteriaIndex.Supplier
                groupByField = "SupplierID, SupplierDescription"
                uniqueRowIdFields = "cast(SupplierID as varchar) + '-' + cast(DeductionTypeID as varchar)"
            Case SupplierDeductionsSummaryGroupByCriteriaIndex.SupplierModule
                groupByField = "SupplierModuleID, SupplierModuleCode"
                uniqueRowIdFields = "cast(SupplierModuleID as varchar) + '-' + cast(DeductionTypeID as varchar)"
            ' Payment run grouping is used both when it is asked for and for any GroupByCriteria
            ' value not matched above.
            Case Else
                groupByField = "PaymentRunID, PaymentRunNumber"
                uniqueRowIdFields = "cast(PaymentRunID as varchar) + '-' + cast(DeductionTypeID as varchar)"
        End Select

        ' Rate is a weighted average, not the mean of line rates. For example, lines of 10 units
        ' for 20 and 50 units for 130 give 150 / 60 = 2.5, not the mean of 2.0 and 2.6. A group
        ' whose quantities sum to zero gets a null Rate.
        selectText = String.Format("SELECT {0}, DeductionTypeCode, DeductionTypeID, ChargeMethodDescription, {1} as UniqueRowID, (SUM(Total) / NULLIF(SUM(Quantity), 0)) as [Rate], SUM(Quantity) as Quantity, SUM(Total) as [Total] FROM vw_GrowerDeductionsSummary", groupByField, uniqueRowIdFields)
        ' The leading space lets this text be appended straight after the WHERE text. Deduction
        ' type and charge method description are always grouped on, so each chosen group still
        ' splits into one row per deduction type and charge method.
        groupByText = String.Format(" GROUP BY DeductionTypeCode, DeductionTypeID, ChargeMethodDescription, {0}", groupByField)
    End Sub
    ''' <summary>
    ''' Builds the WHERE text from args first, then lets the _CustomizeSQL step set the aggregated
    ''' select and GROUP BY. Only then is the command created, so the command sees the final text.
    ''' </summary>
    Public Shared Function GetSupplierDeductionsSummaryDataSource(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction, args As SupplierDeductionsSummaryCriteriaArguments) As DataTable
        Dim result As DataTable
        Dim selectText As String = "SELECT InvoiceDate, PaymentRunNumber, StartDate, EndDate, InvoiceNumber, Rate, Total, ProductCode, ProductDescription, DeductionTypeCode, ChargeMethodDescription, SupplierModuleCode, SupplierDescription, PackrunCode, Quantity, ProductGroupCode, ProductGroupDescription, DeletedDate FROM dbo.vw_GrowerDeductionsSummary"
        Dim groupByText As String = ""
        Dim orderByCondition As String = ""
        Dim where As String = Data.CreateWhereFromArrayList(args)
        GetSupplierDeductionsSummaryDataSource_CustomizeSQL(selectText, where, orderByCondition, groupByText, args)
        ' The Using block disposes the command once it has run. The returned DataTable is
        ' independent of it and stays usable after the block.
        Using command As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            result = Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using
        Return result
    End Function
    ''' <summary>
    ''' Lists every distinct value of columnName in vw_InvoiceReport, sorted, running outside any
    ''' transaction. String columns may also get an extra entry chosen by addItem.
    ''' </summary>
    Public Shared Function GetSupplierPaymentAdviceDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable

        ' The column name is wrapped in brackets, with any ']' doubled, so it is read as one
        ' identifier. For example, a]b becomes [a]]b]. GROUP BY yields one row per distinct value,
        ' and the same text is used three times so the select, grouping and sort agree.
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_InvoiceReport GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        ' The bracketed name gives the result column the requested name, so it can be looked up
        ' directly. A name the view lacks makes the query fail before this point.
        Dim dataType As String = table.Columns(columnName).DataType.Name
        ' Only text columns get the extra item from addItem. Numeric and date value lists come
        ' back unchanged.
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing, so the query runs outside any transaction.
    ''' </summary>
    Public Shared Function GetSupplierPaymentAdviceDataSource(sysArgs As ISystemArguments, args As SupplierPaymentAdviceCriteriaArguments) As DataTable
        Return GetSupplierPaymentAdviceDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Runs a plain select over vw_InvoiceReport, filtered only by the WHERE text built from args.
    ''' There is no grouping and no explicit sort.
    ''' </summary>
    Public Shared Function GetSupplierPaymentAdviceDataSource(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction, args As SupplierPaymentAdviceCriteriaArguments) As DataTable
        Dim result As DataTable
        Dim selectText As String = "SELECT ExternalSupplier, InvoiceNumber, InvoiceDate, PaymentRunNumber, PackrunCode, EndDateTime, SupplierCode, SupplierDescription, SupplierModuleCode, GstRegistrationNo, LostKgs, Total, GST, ProduceDescription FROM dbo.vw_InvoiceReport"
        Dim groupByText As String = ""
        Dim orderByCondition As String = ""
        Dim where As String = Data.CreateWhereFromArrayList(args)
        Using command = Data.CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            result = Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using
        Return result
    End Function
    ''' <summary>
    ''' Same distinct-value lookup as the invoice picker above, but over vw_VegFedPayableReport.
    ''' Column type decides whether addItem applies.
    ''' </summary>
    Public Shared Function GetVegFedPayableDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_VegFedPayableReport GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table

    End Function

    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetVegFedPayableDataSource(sysArgs As ISystemArguments, args As VegFedPayableCriteriaArguments) As DataTable
        Return GetVegFedPayableDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Sums Value and VegFegPayable per payment run and product, keeping the other fields as
    ''' grouping keys. The GROUP BY and ORDER BY clauses both go into orderByCondition while
    ''' groupByText stays empty, so inside that string GROUP BY must stay ahead of ORDER BY.
    ''' </summary>
    Private Shared Sub GetVegFedPayableDataSource_CustomizeSQL(ByRef selectText As String, ByRef where As String, ByRef orderByCondition As String, ByRef groupByText As String, args As VegFedPayableCriteriaArguments)

        ' PaymentRunID, ProductId and ProduceId are selected here for grouping. Every non-summed
        ' column in this list must also appear in the GROUP BY text below.
        selectText = "SELECT PaymentRunID, ProductGroupCode, Sum(Value) as Value, ProduceDescription, ProductId, ProduceId, Product, Sum(VegFegPayable) as VegFegPayable, VegFedLevy, StartDate, EndDate, PaymentRunNumber FROM vw_VegFedPayableReport"

        ' Rows are ordered by Product and then PaymentRunNumber, so each product's payment runs
        ' appear together in run order.
        orderByCondition = " GROUP BY PaymentRunID, ProductGroupCode, ProduceDescription, ProductId, ProduceId, Product, VegFedLevy, StartDate, EndDate, PaymentRunNumber Order By Product, PaymentRunNumber"

    End Sub
    ''' <summary>
    ''' Builds the filter from args, then lets the _CustomizeSQL step install the grouped select and
    ''' the grouping and sort text before the command is created.
    ''' </summary>
    Public Shared Function GetVegFedPayableDataSource(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction, args As VegFedPayableCriteriaArguments) As DataTable
        Dim result As DataTable
        Dim selectText As String = "SELECT ProductGroupCode, Value, ProduceDescription, Product, VegFegPayable, VegFedLevy, StartDate, EndDate, PaymentRunNumber FROM dbo.vw_VegFedPayableReport"
        Dim groupByText As String = ""
        Dim orderByCondition As String = ""
        Dim where As String = Data.CreateWhereFromArrayList(args)
        GetVegFedPayableDataSource_CustomizeSQL(selectText, where, orderByCondition, groupByText, args)
        Using command As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
        result = Data.ExecuteDataTable(sysArgs, transaction, command)

        End Using
        Return result
    End Function

    ''' <summary>
    ''' Distinct, sorted values of one vw_ModulePaymentSummary column for a picker. Bracket quoting
    ''' and the String check work as in the invoice version.
    ''' </summary>
    Public Shared Function GetModuleProducePaymentSummaryDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_ModulePaymentSummary GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetModuleProducePaymentSummaryDataSource(sysArgs As ISystemArguments, args As ModuleProducePaymentSummaryCriteriaArguments) As DataTable
        Return GetModuleProducePaymentSummaryDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_ProductModuleTotalPayment column for the module product
    ''' breakdown criteria.
    ''' </summary>
    Public Shared Function GetModuleProductBreakdownDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_ProductModuleTotalPayment GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetModuleProductBreakdownDataSource(sysArgs As ISystemArguments, args As ModuleProductBreakdownCriteriaArguments) As DataTable
        Return GetModuleProductBreakdownDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Reads the same view, vw_InvoiceReport, as the supplier payment advice picker, so both
    ''' pickers offer the same values for a given column.
    ''' </summary>
    Public Shared Function GetInvoiceReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_InvoiceReport GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_PackListing column for the pack listing criteria.
    ''' </summary>
    Public Shared Function GetPackListingReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_PackListing GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPackListingReportDataSource(sysArgs As ISystemArguments, args As PackListingReportCriteriaArguments) As DataTable
        Return GetPackListingReportDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_OrderSummaryReport column.
    ''' </summary>
    Public Shared Function GetOrderSummaryReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_OrderSummaryReport GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetOrderSummaryReportDataSource(sysArgs As ISystemArguments, args As OrderSummaryReportCriteriaArguments) As DataTable
        Return GetOrderSummaryReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Distinct, sorted values of one vw_PackagingMaterialInventoryStocktakeReport column for the
    ''' stocktake criteria.
    ''' </summary>
    Public Shared Function GetPackagingMaterialInventoryStocktakeDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_PackagingMaterialInventoryStocktakeReport GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPackagingMaterialInventoryStocktakeDataSource(sysArgs As ISystemArguments, args As PackagingMaterialInventoryStocktakeCriteriaArguments) As DataTable
        Return GetPackagingMaterialInventoryStocktakeDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Returns stock levels per packaging material and facility exactly as the view holds them.
    ''' Only the WHERE text from args narrows the rows, with no grouping or sort added here.
    ''' </summary>
    Public Shared Function GetPackagingMaterialInventoryStocktakeDataSource(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction, args As PackagingMaterialInventoryStocktakeCriteriaArguments) As DataTable
        Dim result As DataTable
        Dim selectText As String = "SELECT AvailableStock, FacilityDescription, PackagingMaterialCode, PackagingMaterialDescription, InUse FROM dbo.vw_PackagingMaterialInventoryStocktakeReport"
        Dim groupByText As String = ""
        Dim orderByCondition As String = ""
        Dim where As String = Data.CreateWhereFromArrayList(args)
        Using command As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            result = Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Distinct, sorted values of one vw_DeliveryDocket column for the delivery docket criteria.
    ''' </summary>
    Public Shared Function GetDeliveryDocketDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_DeliveryDocket GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetDeliveryDocketDataSource(sysArgs As ISystemArguments, args As DeliveryDocketCriteriaArguments) As DataTable
        Return GetDeliveryDocketDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Takes the same DeliveryDocketCriteriaArguments as the delivery docket report and passes
    ''' Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetExportDeliveryDocketDataSource(sysArgs As ISystemArguments, args As DeliveryDocketCriteriaArguments) As DataTable
        Return GetExportDeliveryDocketDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_ConsignmentNote column.
    ''' </summary>
    Public Shared Function GetConsignmentNoteDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_ConsignmentNote GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetConsignmentNoteDataSource(sysArgs As ISystemArguments, args As ConsignmentNoteCriteriaArguments) As DataTable
        Return GetConsignmentNoteDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_DespatchSalesInvoice column.
    ''' </summary>
    Public Shared Function GetDespatchSalesInvoiceDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_DespatchSalesInvoice GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetDespatchSalesInvoiceDataSource(sysArgs As ISystemArguments, args As DespatchSalesInvoiceCriteriaArguments) As DataTable
        Return GetDespatchSalesInvoiceDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_LabourCostingPivot column.
    ''' </summary>
    Public Shared Function GetLabourCostingPivotDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_LabourCostingPivot GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetLabourCostingPivotDataSource(sysArgs As ISystemArguments, args As LabourCostingPivotCriteriaArguments) As DataTable
        Return GetLabourCostingPivotDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_CreditNoteReport column.
    ''' </summary>
    Public Shared Function GetCreditNoteReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_CreditNoteReport GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetCreditNoteReportDataSource(sysArgs As ISystemArguments, args As CreditNoteReportCriteriaArguments) As DataTable
        Return GetCreditNoteReportDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Fetches credit note lines, then adds a Gst amount and GstRate to each row per the system GST
    ''' mode. The select must keep CreditDate, Total, GSTApplicable and GSTApplicableProduct,
    ''' because the GST pass below reads them from every row.
    ''' </summary>
    Public Shared Function GetCreditNoteReportDataSource(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction, args As CreditNoteReportCriteriaArguments) As DataTable

        Dim selectText As String = "SELECT CreditRef, CreditDate, PalletSpaces, TransportCost, OrderID, OrderNumber, PONumber, OrderTypeID, PackQuantity, CreditRate, Quantity, Total, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, SourceRegion, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, DestinationRegion, TransportCompanyCode, TransportCompanyDescription, ProductNumber, ProductDescription, GstRegistrationNo, VendorNumber, OrderLineID, GSTApplicable, GSTApplicableProduct, CurrencyCode
, FairTradeQuantity
, FairTradeRatePerPack
, CustomerProductDescription
, CreditNoteID
, PaymentTerms
, DeliveryDocketNumber
, OrderDate
, PaymentMethodCode
, TraderCode
, CustomerCode
, CustomerStreetNo
, CustomerRoad
, CustomerSuburb
, CustomerCity
, CustomerRegion
, CustomerPostCode
, CustomerCountry
, CustomerDeliveryStreetNo
, CustomerDeliveryRoad
, CustomerDeliverySuburb
, CustomerDeliveryCity
, CustomerDeliveryRegion
, CustomerDeliveryPostCode
, CustomerDeliveryCountry
, OrderUnitTypeID
, PackWeight
, PalletQuantity
, CountOfFruit
, CountUnitsAtPalletLevel
, InternalProductDescription
, ExternalProductCode
, PaymentTermsId
, PaymentTermsText
, PaymentTermsNumberOfDays
 FROM dbo.vw_CreditNoteReport"
        Dim groupByText As String = ""
        Dim orderByCondition As String = ""
        Dim where As String = Data.CreateWhereFromArrayList(args)
        Dim returnTable As DataTable
        Using command As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            returnTable = Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using
        ' Gst defaults to DBNull, so rows the GST pass skips, or taxes at a zero rate, show no GST
        ' value rather than zero.
        returnTable.Columns.Add(New DataColumn("Gst", GetType(Double)) With {.DefaultValue = DBNull.Value})
        ' GstRate is added with a Double zero. The loop only overwrites it on rows where GST is
        ' actually charged.
        returnTable.AddColumn("GstRate", 0R)
        ' The mode is read once for the whole table. Mode None skips the loop, leaving every row
        ' with a null Gst.
        Dim gstMode = GSTModeHelper.GetGstMode(sysArgs, Nothing)
        If gstMode <> GSTModeHelper.GSTMode.None Then
            ' These locals cache the last date looked up and its rate. They start at the type
            ' defaults, so the first taxed row almost always triggers a lookup.
            Dim prevGstDate As Date
            Dim prevGstRate As Decimal
            For Each r In returnTable.Rows
                ' only apply GST amounts if the Customer or the Product is GST applicable.
                If (gstMode = GSTModeHelper.GSTMode.Customer AndAlso Not r!GSTApplicable) OrElse (gstMode = GSTModeHelper.GSTMode.Product AndAlso Not r!GSTApplicableProduct) Then Continue For
                ' The rate is looked up again only when a taxed row's CreditDate differs from the
                ' last one looked up. Consecutive rows on the same date share one lookup. Skipped
                ' rows never touch the cache.
                If prevGstDate <> CDate(r!CreditDate) Then
                    prevGstDate = r!CreditDate
                    prevGstRate = GSTRate.GetGSTRate(prevGstDate, sysArgs)
                End If
                ' A rate of zero or below leaves Gst null and GstRate zero for that row.
                If prevGstRate > 0 Then
                    ' The rate is a percentage, so it is divided by 100 first. For example, a
                    ' Total of 200 at a rate of 15 gives 200 * 0.15 = 30.
                    Dim lineGst As Decimal = r!Total * (prevGstRate / 100)
                    r!Gst = lineGst
                    r!GstRate = prevGstRate
                End If
            Next
        End If
        Return returnTable
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_PalletReport column.
    ''' </summary>
    Public Shared Function GetPalletReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_PalletReport GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_BatchSummary column.
    ''' </summary>
    Public Shared Function GetBatchSummaryDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_BatchSummary GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function
    ''' <summary>
    ''' Calls the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetBatchSummaryDataSource(sysArgs As ISystemArguments, args As BatchSummaryCriteriaArguments) As DataTable
        Return GetBatchSummaryDataSource(sysArgs, Nothing, args)
    End Function
    Public Shared Function GetBatchSummaryDataSource(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction, args As BatchSummaryCriteriaArguments) As DataTable
        Dim result As DataTable
        ' SELECT * means the returned columns follow whatever vw_BatchSummary defines, so a change
        ' to the view changes this table's shape too.
        Dim selectText As String = "SELECT * FROM dbo.vw_BatchSummary"
        Dim groupByText As String = ""
        Dim orderByCondition As String = ""
        Dim where As String = Data.CreateWhereFromArrayList(args)
        Using command As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            result = Data.ExecuteDataTable(sysArgs, transaction, command)
        End Using
        Return result
    End Function
    ''' <summary>
    ''' Distinct, sorted values of one vw_SalesSummaryReportComplete column, with addItem applied
    ''' only to text columns.
    ''' </summary>
    Public Shared Function GetSalesSummaryDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.NoneSelect) As DataTable
        Dim sql = "SELECT [" & Replace(columnName, "]", "]]") & "] FROM vw_SalesSummaryReportComplete GROUP BY [" & Replace(columnName, "]", "]]") & "] ORDER BY [" & Replace(columnName, "]", "]]") & "]"
        Dim table = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
        Dim dataType As String = table.Columns(columnName).DataType.Name
        If dataType = "String" Then Data.AddItemToDataTable(table, addItem)
        Return table
    End Function

End Class
