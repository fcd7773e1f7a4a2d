' Builds the DataTables behind a set of packrun, despatch, freight, invoicing and pivot reports,
' each read from its own database view. Every report region has a ByColumn function and a
' two-argument DataSource overload. The ByColumn function returns the sorted distinct values of
' one named view column. The two-argument overload forwards to a transaction-taking overload with
' Nothing. Where that transaction overload appears here, it combines a fixed SELECT, a WHERE
' clause derived from the criteria object and optional ORDER BY text, then passes them to
' Torvovia.Core.Data to build and run the command. The functions use only locals, so nothing
' carries over between calls.
Option Strict On

Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces


Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Pack Period Summary"

    ''' <summary>
    ''' Returns one row per distinct value of columnName in vw_PackPeriodSummary, in ascending
    ''' order, for use as a list of choices. The query runs on sysArgs.DalvaVanProvider directly,
    ''' with no transaction and no criteria, so it always covers the whole view. String columns are
    ''' then passed to Data.AddItemToDataTable together with addItem. addItem defaults to
    ''' Constants.addItemIndex.all when the caller omits it.
    ''' </summary>
    Public Shared Function GetPackPeriodSummayDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        ' Doubling every closing bracket keeps the name inside one bracketed identifier. For
        ' example, columnName "Net]Weight" becomes "Net]]Weight", and the query reads
        ' [Net]]Weight], which SQL Server resolves back to the single column Net]Weight. An
        ' opening bracket needs no escaping inside brackets.
        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        ' GROUP BY on the only selected column collapses repeated values, so 50 rows holding three
        ' distinct grower codes return three rows. ORDER BY on the same column sorts them
        ' ascending.
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_PackPeriodSummary GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        ' The two empty strings and Nothing are passed through unchanged to the provider's
        ' ExecuteDataTable. Because this call has no transaction argument, the list query cannot
        ' join a caller's transaction the way the full data source overloads can.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        ' The lookup uses the original, unescaped columnName, because the result column carries
        ' the real column name rather than the bracketed text. For "Net]Weight", the table column
        ' is named Net]Weight, not Net]]Weight.
        colType = dt.Columns(columnName).DataType.Name

        ' Only text columns get the extra item. Numeric, date and other typed columns are returned
        ' exactly as the database produced them, so an added item never lands in a column whose
        ' type would not hold it. DataType.Name is "String" only for System.String.
        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Convenience overload that forwards to the transaction-taking GetPackPeriodSummayDataSource,
    ''' passing Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPackPeriodSummayDataSource(sysArgs As ISystemArguments, args As PackPeriodSummayCriteriaArguments) As DataTable
        Return GetPackPeriodSummayDataSource(sysArgs, Nothing, args)
    End Function

#End Region

#Region "Packrun Schedule Report"

    ''' <summary>
    ''' Distinct-value list for one column of vw_PackrunScheduleReport. It follows the same steps as
    ''' the pack period list above: bracket escaping, GROUP BY plus ORDER BY on that column, and an
    ''' extra item only for String columns.
    ''' </summary>
    Public Shared Function GetPackrunScheduleReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_PackrunScheduleReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        ' Runs outside any transaction and with no filtering. Every distinct value in the view is
        ' returned regardless of the criteria used by the report query below.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the overload below with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPackrunScheduleReportDataSource(sysArgs As ISystemArguments, args As PackrunScheduleReportCriteriaArguments) As DataTable
        Return GetPackrunScheduleReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the packrun schedule rows that match args. The caller's transaction, if any, is
    ''' handed both to command creation and to execution, so the read can see uncommitted work made
    ''' in that same transaction. The result contains exactly the nine columns named in the SELECT,
    ''' in that order.
    ''' </summary>
    Public Shared Function GetPackrunScheduleReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As PackrunScheduleReportCriteriaArguments) As DataTable

        Dim sqlSelect As String
        sqlSelect = "SELECT PackrunCode, SupplierDescription, TippedQuantity, StartDateTime, EndDateTime, SupplierCode, ProduceDescription, RegradePackrunCode, Dates FROM dbo.vw_PackrunScheduleReport"

        ' Rows are ordered by dbo.fnSortNumericAlpha applied to PackrunCode, not by the raw code.
        ' The ORDER BY keyword is part of this string, so any replacement text must include it
        ' too.
        Dim sqlOrder As String = "ORDER BY dbo.fnSortNumericAlpha([PackrunCode]) ASC"
        ' An empty string means no GROUP BY is requested for this query.
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        ' The criteria object is turned into the WHERE text here. The same args instance is also
        ' passed to CreateCommand below, so any values the clause refers to must come from that
        ' same object.
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        ' CreateCommand receives the SELECT, WHERE, ORDER and GROUP pieces separately and
        ' assembles the final command from them. The Using block disposes the command as soon as
        ' the table has been filled, even if execution throws.
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            ' The same transaction is passed again at execution time, so the command is created
            ' and run against one consistent transaction context.
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        ' dt is declared outside the Using block, so the filled table stays valid after the
        ' command is disposed.
        Return dt
    End Function

#End Region

#Region "Despatch Container Report"

    ''' <summary>
    ''' Lists the distinct, sorted values of one column of vw_DespatchContainerReport. A String
    ''' column additionally goes through Data.AddItemToDataTable with the requested addItem.
    ''' </summary>
    Public Shared Function GetDespatchContainerReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_DespatchContainerReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        ' If the query succeeds but the column cannot be found under columnName, Columns returns
        ' Nothing and reading DataType throws a NullReferenceException.
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the transaction overload with Nothing.
    ''' </summary>
    Public Shared Function GetDespatchContainerReportDataSource(sysArgs As ISystemArguments, args As DespatchContainerReportCriteriaArguments) As DataTable
        Return GetDespatchContainerReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the despatch container rows that match args, running the query in the supplied
    ''' transaction when one is given.
    ''' </summary>
    Public Shared Function GetDespatchContainerReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As DespatchContainerReportCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' The column list is fixed. Adding a column to the view does not change the returned table
        ' until it is named here as well.
        sqlSelect = "SELECT OrderNumber, CustomerDescription, MarketerDescription, OrderDate, DespatchDate, EstDepartureDate, MarketDescription, VesselVoyage, LoadPort, DischargePort, BookingRefNo, ContainerNumber, SealNumber, DespatchRef, CustomerCode, MarketerCode FROM dbo.vw_DespatchContainerReport"

        ' No ORDER BY is supplied, so row order is whatever the database returns. Callers that
        ' need a stable order must sort the table themselves.
        Dim sqlOrder As String = ""
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        ' WHERE text built from the despatch container criteria. The same args also go to
        ' CreateCommand below.
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        ' Same assembly as the schedule query: the fragments and args go to CreateCommand, and the
        ' command is disposed once the table is read.
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function

#End Region

#Region "InTransitReport"

    ''' <summary>
    ''' Sorted distinct values of one column of vw_InTransitReport. The escaping and the String-only
    ''' extra item work the same way as in the lists above.
    ''' </summary>
    Public Shared Function GetInTransitReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        ' The view name is not prefixed with dbo., unlike the FROM clauses of the full report
        ' queries in this class.
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_InTransitReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the in-transit overload that takes a transaction, passing Nothing.
    ''' </summary>
    Public Shared Function GetInTransitReportDataSource(sysArgs As ISystemArguments, args As InTransitReportCriteriaArguments) As DataTable
        Return GetInTransitReportDataSource(sysArgs, Nothing, args)
    End Function


#End Region

#Region "Service Invoice Batch Report"

    ''' <summary>
    ''' Returns the distinct values of one column of vw_ServiceInvoiceBatchSummary, ascending, with
    ''' the extra item added only when that column holds text.
    ''' </summary>
    Public Shared Function GetServiceInvoiceBatchReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_ServiceInvoiceBatchSummary GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the overload below with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetServiceInvoiceBatchReportDataSource(sysArgs As ISystemArguments, args As ServiceInvoiceBatchReportCriteriaArguments) As DataTable
        Return GetServiceInvoiceBatchReportDataSource(sysArgs, Nothing, args)
    End Function
    ''' <summary>
    ''' Fetches the service invoice batch rows that match args. The returned columns cover invoice
    ''' lines, debtor, supplier, customer, currency and facility details exactly as named in the
    ''' SELECT.
    ''' </summary>
    Public Shared Function GetServiceInvoiceBatchReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As ServiceInvoiceBatchReportCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' [Total Default Currency] is bracketed because the column name contains spaces. Without
        ' the brackets, SQL Server would read it as separate tokens and reject the query.
        sqlSelect = "SELECT ServiceInvoiceNumber, Quantity, Description, ChargeRate, Nett, Gst, Total, DebtorCode, DebtorDescription, DebtorAddress, Reference, PaymentTermsCode, PaymentTermsText, ServiceInvoiceTypeCode, ServiceInvoiceTypeDescription, Comment, ServiceInvoiceDate, DeletedDate, PONumber, SupplierCode, SupplierDescription, ServiceInvoiceStatusDescription, ServiceInvoiceTemplateCode, ServiceInvoiceTemplateDescription, Exported, ReportName, GstApplicable, CostRate, CurrencyCode, ExchangeRate, [Total Default Currency], ServiceInvoiceServiceTypeCode, ServiceInvoiceServiceTypeDescription, CustomerCode, CustomerDescription, DespatchDate, FacilityCode, FacilityDescription FROM dbo.vw_ServiceInvoiceBatchSummary"

        ' No ORDER BY and no GROUP BY; the rows come back unsorted and ungrouped.
        Dim sqlOrder As String = ""
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        ' WHERE text produced from the service invoice criteria. When it comes back empty, the
        ' query covers the whole view.
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            ' Executes within the caller's transaction when one was passed, and outside any
            ' transaction when it is Nothing.
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function

#End Region

#Region "Detailed Sales Pivot Report"

    ''' <summary>
    ''' Distinct-value list for one column of vw_DetailedSalesPivotReport, built and post-processed
    ''' like the other ByColumn lists.
    ''' </summary>
    Public Shared Function GetDetailedSalesPivotReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_DetailedSalesPivotReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the transaction overload for the detailed sales pivot, passing Nothing.
    ''' </summary>
    Public Shared Function GetDetailedSalesPivotReportDataSource(sysArgs As ISystemArguments, args As DetailedSalesPivotReportCriteriaArguments) As DataTable
        Return GetDetailedSalesPivotReportDataSource(sysArgs, Nothing, args)
    End Function

#End Region

#Region "Freight Leg Report"

    ''' <summary>
    ''' Sorted distinct values of one column of vw_FreightLegReport. Only String columns receive the
    ''' addItem entry.
    ''' </summary>
    Public Shared Function GetFreightLegReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_FreightLegReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the overload below with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetFreightLegReportDataSource(sysArgs As ISystemArguments, args As FreightLegReportCriteriaArguments) As DataTable
        Return GetFreightLegReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the freight leg rows that match args, optionally inside the caller's transaction.
    ''' </summary>
    Public Shared Function GetFreightLegReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As FreightLegReportCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' SELECT * makes the returned columns follow the view definition. Renaming or adding a
        ' view column changes the DataTable's schema, and code that reads columns by name depends
        ' on that.
        sqlSelect = "SELECT  *  FROM dbo.vw_FreightLegReport"

        Dim sqlOrder As String = ""
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        ' The criteria for this report are turned into the WHERE text. The query has no ORDER BY,
        ' so the row order is left to the database.
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        ' The fragments and args are combined into one command, which is disposed when the Using
        ' block ends.
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function

#End Region

#Region "Packrun Throughput Components Pivot"

    ''' <summary>
    ''' Lists the distinct values of one column of vw_PackrunThroughputComponents. Text columns gain
    ''' the addItem entry, and other types are left unchanged.
    ''' </summary>
    Public Shared Function GetPackrunThroughputComponentsPivotDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_PackrunThroughputComponents GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the throughput components overload that takes a transaction, passing Nothing.
    ''' </summary>
    Public Shared Function GetPackrunThroughputComponentsPivotDataSource(sysArgs As ISystemArguments, args As PackrunThroughputComponentsPivotCriteriaArguments) As DataTable
        Return GetPackrunThroughputComponentsPivotDataSource(sysArgs, Nothing, args)
    End Function

#End Region

#Region "Order Confirmation Report"

    ''' <summary>
    ''' Sorted distinct values for one column of vw_OrderConfirmation, escaped and post-processed as
    ''' in the other list builders.
    ''' </summary>
    Public Shared Function GetOrderConfirmationDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_OrderConfirmation GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the overload below with Nothing.
    ''' </summary>
    Public Shared Function GetOrderConfirmationDataSource(sysArgs As ISystemArguments, args As OrderConfirmationCriteriaArguments) As DataTable
        Return GetOrderConfirmationDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the order confirmation rows that match args, including shipping, container, pricing
    ''' and weight columns, in the caller's transaction if one is supplied.
    ''' </summary>
    Public Shared Function GetOrderConfirmationDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As OrderConfirmationCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' The twenty-six columns are named explicitly, so they appear in the DataTable in exactly
        ' this order regardless of the view's own column order.
        sqlSelect = "SELECT DespatchRef, DespatchDate, VesselDescription, Voyage, OrderNumber, LoadPortId, LoadPortDescription, ShippingCompanyName, CustomerDescription, WaybillNumber, PaymentTerms, CurrencyDescription, ExchangeRate, GSTApplicable, ContainerNumber, SealNumber, Mark, PortDescription, EstimatedArrivalDate, MarketDescription, PackQuantity, GrossWeight, NettWeight, ProductDescription, PricePerUnit, PricePerKG FROM dbo.vw_OrderConfirmation"

        ' Both optional clauses are empty, so the rows are neither sorted nor grouped.
        Dim sqlOrder As String = ""
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        ' WHERE text for the order confirmation criteria. The same args object is passed to
        ' CreateCommand.
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function

#End Region

#Region "Freight Leg Invoice Report"

    ''' <summary>
    ''' Distinct values of one column of vw_FreightLegInvoiceReport, ascending. A String column gets
    ''' the addItem entry.
    ''' </summary>
    Public Shared Function GetFreightLegInvoiceReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_FreightLegInvoiceReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the freight leg invoice overload below, passing Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetFreightLegInvoiceReportDataSource(sysArgs As ISystemArguments, args As FreightLegInvoiceReportCriteriaArguments) As DataTable
        Return GetFreightLegInvoiceReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the freight leg invoice rows that match args, optionally within the caller's
    ''' transaction.
    ''' </summary>
    Public Shared Function GetFreightLegInvoiceReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As FreightLegInvoiceReportCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' Every view column is returned, so the table's shape tracks vw_FreightLegInvoiceReport.
        sqlSelect = "SELECT  *  FROM dbo.vw_FreightLegInvoiceReport"

        Dim sqlOrder As String = ""
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function

#End Region

#Region "Put Out Pivot Report"

    ''' <summary>
    ''' Lists distinct values of one column of vw_SeedBatchPutOutPivot, the view behind the put out
    ''' pivot report.
    ''' </summary>
    Public Shared Function GetPutOutPivotReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_SeedBatchPutOutPivot GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the overload below with Nothing.
    ''' </summary>
    Public Shared Function GetPutOutPivotReportDataSource(sysArgs As ISystemArguments, args As PutOutPivotReportCriteriaArguments) As DataTable
        Return GetPutOutPivotReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the put out pivot rows that match args. It reads vw_SeedBatchPutOutPivot, the same
    ''' view that the list function above uses.
    ''' </summary>
    Public Shared Function GetPutOutPivotReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As PutOutPivotReportCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' All view columns are selected, with no ORDER BY or GROUP BY applied.
        sqlSelect = "SELECT  *  FROM dbo.vw_SeedBatchPutOutPivot"

        Dim sqlOrder As String = ""
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function

#End Region

#Region "Order Reconciliation"

    ''' <summary>
    ''' Sorted distinct values of one column of vw_OrderReconciliation, with the addItem entry added
    ''' only to text columns.
    ''' </summary>
    Public Shared Function GetOrderReconciliationDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_OrderReconciliation GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the order reconciliation overload that takes a transaction, passing Nothing.
    ''' </summary>
    Public Shared Function GetOrderReconciliationDataSource(sysArgs As ISystemArguments, args As OrderReconciliationCriteriaArguments) As DataTable
        Return GetOrderReconciliationDataSource(sysArgs, Nothing, args)
    End Function

#End Region

#Region "Profit And Loss"

    ''' <summary>
    ''' Distinct values of one column of vw_ProfitAndLossPivotReport, ascending. Non-text columns
    ''' are returned untouched.
    ''' </summary>
    Public Shared Function GetProfitAndLossReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_ProfitAndLossPivotReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the profit and loss overload that takes a transaction, passing Nothing.
    ''' </summary>
    Public Shared Function GetProfitAndLossReportDataSource(sysArgs As ISystemArguments, args As ProfitAndLossReportCriteriaArguments) As DataTable
        Return GetProfitAndLossReportDataSource(sysArgs, Nothing, args)
    End Function

#End Region

#Region "Production Schedule Report"

    ''' <summary>
    ''' Lists the sorted distinct values of one column of vw_ProductionScheduleReport.
    ''' </summary>
    Public Shared Function GetProductionScheduleReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_ProductionScheduleReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the overload below with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetProductionScheduleReportDataSource(sysArgs As ISystemArguments, args As ProductionScheduleReportCriteriaArguments) As DataTable
        Return GetProductionScheduleReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the production schedule rows that match args, sorted by packrun code, optionally in
    ''' the caller's transaction.
    ''' </summary>
    Public Shared Function GetProductionScheduleReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As ProductionScheduleReportCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' SELECT * returns every view column, so the table's columns change whenever the view's
        ' do.
        sqlSelect = "SELECT  *  FROM dbo.vw_ProductionScheduleReport"

        ' The sort column is qualified with the view name. This is a plain column sort on
        ' PackrunCode, unlike the packrun schedule query, which sorts through
        ' dbo.fnSortNumericAlpha.
        Dim sqlOrder As String = "ORDER BY dbo.vw_ProductionScheduleReport.PackrunCode"
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        ' WHERE text from the production schedule criteria, combined with the ORDER BY above when
        ' CreateCommand builds the command.
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function

#End Region

#Region "Sub Pack Pivot Report"

    ''' <summary>
    ''' Distinct values of one column of vw_SubPackReport, ascending, with the String-only addItem
    ''' entry.
    ''' </summary>
    Public Shared Function GetSubPackPivotReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_SubPackReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the overload below with Nothing.
    ''' </summary>
    Public Shared Function GetSubPackPivotReportDataSource(sysArgs As ISystemArguments, args As SubPackPivotReportCriteriaArguments) As DataTable
        Return GetSubPackPivotReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the sub pack pivot rows that match args from vw_SubPackReport, the same view the
    ''' list function reads.
    ''' </summary>
    Public Shared Function GetSubPackPivotReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As SubPackPivotReportCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' All columns are selected, and no ordering is requested.
        sqlSelect = "SELECT  *  FROM dbo.vw_SubPackReport"

        Dim sqlOrder As String = ""
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function

#End Region

#Region "Pallet Report Server Mode"


    ''' <summary>
    ''' Sorted distinct values for one column of vw_PalletReportServerMode.
    ''' </summary>
    Public Shared Function GetPalletReportServerModeDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_PalletReportServerMode GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the pallet overload below, passing Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPalletReportServerModeDataSource(sysArgs As ISystemArguments, args As PalletReportServerModeCriteriaArguments) As DataTable
        Return GetPalletReportServerModeDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the pallet rows that match args from vw_PalletReportServerMode, within the caller's
    ''' transaction when one is supplied.
    ''' </summary>
    Public Shared Function GetPalletReportServerModeDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As PalletReportServerModeCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' Every view column is returned, unsorted and ungrouped.
        sqlSelect = "SELECT  *  FROM dbo.vw_PalletReportServerMode"

        Dim sqlOrder As String = ""
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function


#End Region

#Region "Operational Cost Report"

    ''' <summary>
    ''' Lists distinct values of one column of vw_OperationalCostReport, adding the addItem entry
    ''' for text columns only.
    ''' </summary>
    Public Shared Function GetOperationalCostReportDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_OperationalCostReport GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the overload below with Nothing.
    ''' </summary>
    Public Shared Function GetOperationalCostReportDataSource(sysArgs As ISystemArguments, args As OperationalCostReportCriteriaArguments) As DataTable
        Return GetOperationalCostReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Fetches the operational cost rows that match args, optionally inside the caller's
    ''' transaction.
    ''' </summary>
    Public Shared Function GetOperationalCostReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As OperationalCostReportCriteriaArguments) As DataTable

        Dim sqlSelect As String
        ' SELECT * ties the returned columns to the view definition, and no ORDER BY or GROUP BY
        ' is applied.
        sqlSelect = "SELECT  *  FROM dbo.vw_OperationalCostReport"

        Dim sqlOrder As String = ""
        Dim sqlGroup As String = ""

        Dim selectWhereClause As String
        selectWhereClause = Data.CreateWhereFromArrayList(args)


        Dim dt As DataTable
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs,
                                                                      transaction,
                                                                      args,
                                                                      sqlSelect,
                                                                      selectWhereClause,
                                                                      sqlOrder,
                                                                      sqlGroup
                                                                      )
            dt = Torvovia.Core.Data.ExecuteDataTable(sysArgs,
                                                     transaction,
                                                     command
                                                     )
        End Using
        Return dt
    End Function

#End Region

#Region "Customer Plan Vs Actual"

    ''' <summary>
    ''' Sorted distinct values of one column, drawn from vw_CustomerPlanVsActualCustomerPlan.
    ''' </summary>
    Public Shared Function GetCustomerPlanVsActualDataSourceByColumn(sysArgs As ISystemArguments, columnName As String, Optional addItem As Constants.addItemIndex = Constants.addItemIndex.all) As DataTable

        Dim safeColumn As String = Replace(columnName, "]", "]]")
        Dim sqlSelect As String
        ' The list is built from vw_CustomerPlanVsActualCustomerPlan, so only columns in that view
        ' can be listed. A name missing from it makes the query fail.
        sqlSelect = "SELECT [" & safeColumn & "] FROM vw_CustomerPlanVsActualCustomerPlan GROUP BY [" & safeColumn & "] ORDER BY [" & safeColumn & "]"

        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sqlSelect, Nothing, "", "")

        Dim colType As String
        colType = dt.Columns(columnName).DataType.Name

        If (colType = "String") Then
            Data.AddItemToDataTable(dt, addItem)
        End If


        Return dt

    End Function

    Public Shared Function GetCustomerPlanVsActualDataSource(sysArgs As ISystemArguments, args As CustomerPlanVsActualCriteriaArguments) As DataTable
        ' Forwards to the customer plan versus actual overload that takes a transaction, passing
        ' Nothing.
        Return GetCustomerPlanVsActualDataSource(sysArgs, Nothing, args)
    End Function

#End Region


End Class
