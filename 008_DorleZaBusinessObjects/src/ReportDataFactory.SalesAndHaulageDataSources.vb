' Builds DataTables for a set of reports from SQL Server views, in two shapes per report. The
' ByColumn methods return the distinct, sorted values of one named view column. For text columns
' they also pass the table to Core.Data.AddItemToDataTable with the caller's addItem choice. The
' criteria methods turn a criteria-arguments object into a WHERE clause with
' Core.Data.CreateWhereFromArrayList, build a command with Core.Data.CreateCommand and fill the
' table through Core.Data.ExecuteDataTable, passing the same optional transaction to both calls.
' Each two-argument criteria overload forwards to its DbTransaction overload with Nothing as the
' transaction; every method is Shared and builds its SQL in locals, so calls share no state.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Transactions
Imports Dapper
Imports DorleZa.Interfaces
Imports Microsoft.VisualBasic.CompilerServices
Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements Core.IReportDataFactory

#Region "Sales Summary"
    ''' <summary>
    ''' Convenience overload for callers with no open transaction; it forwards to the DbTransaction
    ''' overload below with Nothing, so the two stay identical in SQL and differ only in
    ''' transaction.
    ''' </summary>
    Public Overloads Shared Function GetSalesSummaryDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As SalesSummaryCriteriaArguments) As DataTable
        Return GetSalesSummaryDataSource(sysArgs, Nothing, args)
    End Function

    ' Returns the DataTable based upon the criteria in an SalesSummary object
    Public Overloads Shared Function GetSalesSummaryDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction,
                                                           args As SalesSummaryCriteriaArguments) As DataTable
        ' SELECT * ties the returned schema to the view itself, so adding, renaming or dropping a
        ' column in vw_SalesSummaryReportComplete changes the DataTable's columns without any
        ' change here.
        Dim selectStatement As String = "SELECT  *  FROM dbo.vw_SalesSummaryReportComplete"
        ' Both clauses are left empty, so the rows are neither sorted nor grouped here and come
        ' back in whatever order the server returns them; only the WHERE text narrows the result.
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        ' The WHERE text comes wholly from the criteria object, so which rows appear is decided by
        ' the fields set on args rather than by anything in this method.
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        ' The same transaction and args go to CreateCommand as to ExecuteDataTable below, so the
        ' command is built and run under one transaction; passing Nothing here, as the
        ' two-argument overload does, gives a command with no caller transaction.
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            ' The table is assigned to the function name rather than returned, so the Using block
            ' still disposes the command once the table is filled, and the filled DataTable is
            ' what the caller receives.
            GetSalesSummaryDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function

#End Region

#Region "Haulage"
    ''' <summary>
    ''' Returns one column of distinct haulage values, typically to fill a filter list. The SQL
    ''' groups and orders by the same column, so duplicates collapse into one row each, sorted
    ''' ascending; for example values B, A, B come back as A, B. Nulls, if any, form a single group.
    ''' </summary>
    Public Overloads Shared Function GetHaulageReportDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        ' Each "]" in the name is doubled before wrapping it in brackets, the SQL Server rule for
        ' a literal bracket inside a quoted identifier; for example a column named Pallet]No is
        ' written [Pallet]]No] in all three places.
        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_HaulageReport GROUP BY [" &
                                        columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"

        ' This query runs through sysArgs.DalvaVanProvider with no transaction argument, unlike
        ' the criteria overloads, so it is not tied to any transaction the caller may hold; the
        ' trailing Nothing and empty strings are passed as they stand.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        ' The lookup uses the raw, unescaped name because brackets only quote the identifier in
        ' SQL; the result column for [Pallet]]No] is named Pallet]No. The short type name, such as
        ' String, Int32 or DateTime, decides the next step.
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        ' Only a column whose .NET type is System.String gets the extra item; a DateTime or
        ' numeric column, for example, returns the grouped values with no addition.
        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        ' The returned table has one column named after columnName, one row per distinct value,
        ' plus whatever AddItemToDataTable added for text columns.
        Return dt

    End Function

    ''' <summary>
    ''' Forwards with a Nothing transaction to the DbTransaction overload, which takes the
    ''' HaulageReportCriteriaArguments unchanged.
    ''' </summary>
    Public Overloads Shared Function GetHaulageReportDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As HaulageReportCriteriaArguments) As DataTable
        Return GetHaulageReportDataSource(sysArgs, Nothing, args)
    End Function

#End Region

#Region "Supplier Payment Invoice Report"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_PaymentInvoicePayments, using the same
    ''' bracket escaping and text-only add-item step as the haulage lookup.
    ''' </summary>
    Public Overloads Shared Function GetSupplierPaymentInvoiceDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_PaymentInvoicePayments GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        ' Runs without a transaction through DalvaVanProvider, so values committed by others are
        ' what the list shows, not changes pending in a caller's transaction.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        ' A non-text column, such as an amount or a date, returns only the grouped values with
        ' nothing added.
        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the overload that takes a DbTransaction, passing Nothing and the
    ''' SupplierPaymentInvoiceCriteriaArguments as given.
    ''' </summary>
    Public Overloads Shared Function GetSupplierPaymentInvoiceDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As SupplierPaymentInvoiceCriteriaArguments) As DataTable
        Return GetSupplierPaymentInvoiceDataSource(sysArgs, Nothing, args)
    End Function

#End Region

#Region "Truck Loads Report"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_TruckLoadsReport for the truck loads report's
    ''' filter lists.
    ''' </summary>
    Public Overloads Shared Function GetTruckLoadsReportDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        ' A name with no "]" passes through Replace unchanged; for example DriverCode yields
        ' SELECT [DriverCode] FROM vw_TruckLoadsReport GROUP BY [DriverCode] ORDER BY
        ' [DriverCode].
        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_TruckLoadsReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards with a Nothing transaction to the overload taking a DbTransaction and the
    ''' TruckLoadsReportCriteriaArguments.
    ''' </summary>
    Public Overloads Shared Function GetTruckLoadsReportDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As TruckLoadsReportCriteriaArguments) As DataTable
        Return GetTruckLoadsReportDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region "Truck Load Summary"
    ''' <summary>
    ''' Reads the same view, vw_TruckLoadsReport, with the same SQL as the truck loads lookup above,
    ''' so both reports offer identical value lists for a given column.
    ''' </summary>
    Public Overloads Shared Function GetTruckLoadSummaryDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        ' GROUP BY on the single selected column acts as a distinct, so a driver code that appears
        ' on many loads is listed once.
        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_TruckLoadsReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the transaction overload below with Nothing, so the summary uses the same fixed
    ''' column list either way.
    ''' </summary>
    Public Overloads Shared Function GetTruckLoadSummaryDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As TruckLoadSummaryCriteriaArguments) As DataTable
        Return GetTruckLoadSummaryDataSource(sysArgs, Nothing, args)
    End Function

    ' Returns the DataTable based upon the criteria in a TruckLoadSummary object
    Public Overloads Shared Function GetTruckLoadSummaryDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction,
                                                           args As TruckLoadSummaryCriteriaArguments) As DataTable
        ' Unlike the SELECT * reports, this lists columns by name, so the DataTable keeps this
        ' shape even if the view gains columns, but fails at the database if a listed column
        ' leaves the view. Each fragment ends in a comma or space because & adds no separator;
        ' "DespatchSpaces " & "FROM" yields "DespatchSpaces FROM".
        Dim selectStatement As String = "SELECT PalletNumber, DriverCode, Quantity, ProductDescription, VarietyCode, VarietyDescription, ProduceCode, ProduceDescription, ProductCode, TransportCompanyCode, TransportCompanyDescription, " &
        "DriverName, CustomerCode, CustomerDescription, OrderNumber, PalletStatusDescription, TruckLoadDate, " &
        "TruckLoadPosition, DespatchRef, DespatchDate, TruckLoadNumber, EstimatedArrivalDate, " &
        "DespatchAddress, PONumber, ActualDepartureDate, TruckSpaces, LoadedSpaces, DespatchSpaces " &
        "FROM dbo.vw_TruckLoadsReport"
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        ' Conditions built from the criteria are applied against vw_TruckLoadsReport, so they may
        ' name view columns that are not in the select list, since SQL filters rows before
        ' projecting columns.
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            ' Assigning to the function name lets the Using block dispose the command after the
            ' fill while still returning the table.
            GetTruckLoadSummaryDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function
#End Region

#Region "Payment Pool Excluded Product Report"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_PaymentPoolProduct, with the add-item step
    ''' applied only to text columns.
    ''' </summary>
    Public Overloads Shared Function GetPaymentPoolExcludedProductReportDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_PaymentPoolProduct GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        ' No transaction is passed, so this lookup does not see uncommitted rows from a caller's
        ' transaction.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards with a Nothing transaction to the overload that takes a DbTransaction and the
    ''' PaymentPoolExcludedProductReportCriteriaArguments.
    ''' </summary>
    Public Overloads Shared Function GetPaymentPoolExcludedProductReportDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As PaymentPoolExcludedProductReportCriteriaArguments) As DataTable
        Return GetPaymentPoolExcludedProductReportDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region "Empty Container Report"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_EmptyContainerDetailedTransactionReport, the
    ''' same view the criteria query below reads, so every listed value exists in that report's
    ''' source.
    ''' </summary>
    Public Overloads Shared Function GetEmptyContainerReportDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        ' The doubled "]" keeps an odd column name inside its brackets; a name like Qty]Out
        ' becomes [Qty]]Out] in the SELECT, GROUP BY and ORDER BY.
        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_EmptyContainerDetailedTransactionReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the DbTransaction overload with Nothing, leaving the WHERE text and command
    ''' building to that overload.
    ''' </summary>
    Public Overloads Shared Function GetEmptyContainerReportDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As EmptyContainerReportCriteriaArguments) As DataTable
        Return GetEmptyContainerReportDataSource(sysArgs, Nothing, args)
    End Function

    ' Returns the DataTable based upon the criteria in an EmptyContainerReport object
    Public Overloads Shared Function GetEmptyContainerReportDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction,
                                                           args As EmptyContainerReportCriteriaArguments) As DataTable
        ' SELECT * returns every view column, so the empty-container report's columns follow the
        ' view definition.
        Dim selectStatement As String = "SELECT  *  FROM dbo.vw_EmptyContainerDetailedTransactionReport"
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        ' An args object with no criteria set leaves the WHERE text to CreateWhereFromArrayList;
        ' what that yields decides whether the whole view is returned.
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            ' The command is disposed when the Using block ends; the filled table outlives it as
            ' the return value.
            GetEmptyContainerReportDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function
#End Region

#Region "Declaration Of Conformity Report"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_DeclarationOfConformity, with text columns
    ''' passed through AddItemToDataTable.
    ''' </summary>
    Public Overloads Shared Function GetDeclarationOfConformityDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_DeclarationOfConformity GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards with a Nothing transaction to the overload below, which fixes the returned columns.
    ''' </summary>
    Public Overloads Shared Function GetDeclarationOfConformityDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As DeclarationOfConformityCriteriaArguments) As DataTable
        Return GetDeclarationOfConformityDataSource(sysArgs, Nothing, args)
    End Function

    ' Returns the DataTable based upon the criteria in a DeclarationOfConformity object
    Public Overloads Shared Function GetDeclarationOfConformityDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction,
                                                           args As DeclarationOfConformityCriteriaArguments) As DataTable
        ' Only these columns are returned, so a caller reading any other view column from this
        ' table will not find it. The trailing ", " inside each fragment keeps the joined list
        ' valid, giving "DespatchID, MarketDescription".
        Dim selectStatement As String = "SELECT DespatchRef, DespatchID, " &
            "MarketDescription, ProduceCode, VarietyCode, " &
            "Quantity, InspectedDate FROM dbo.vw_DeclarationOfConformity"
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        ' Rows are filtered from the whole view before the column list is applied, so criteria are
        ' not limited to the selected columns.
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            ' The same transaction goes to ExecuteDataTable as went to CreateCommand, keeping the
            ' query inside the caller's transaction when one is given.
            GetDeclarationOfConformityDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function

#End Region

#Region "Service Invoice Summary Report"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_ServiceInvoiceReport, for filter lists on the
    ''' service invoice summary.
    ''' </summary>
    Public Overloads Shared Function GetServiceInvoiceSummaryReportDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_ServiceInvoiceReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        ' Runs outside any caller transaction through DalvaVanProvider.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards to the DbTransaction overload with Nothing and the
    ''' ServiceInvoiceSummaryReportCriteriaArguments.
    ''' </summary>
    Public Overloads Shared Function GetServiceInvoiceSummaryReportDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As ServiceInvoiceSummaryReportCriteriaArguments) As DataTable
        Return GetServiceInvoiceSummaryReportDataSource(sysArgs, Nothing, args)
    End Function

#End Region

#Region "Product Price Performance"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_ProductPricePerformanceReport; the criteria
    ''' query below reads the same view but returns only seven of its columns.
    ''' </summary>
    Public Overloads Shared Function GetProductPricePerformanceDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_ProductPricePerformanceReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards with a Nothing transaction to the overload immediately below.
    ''' </summary>
    Public Overloads Shared Function GetProductPricePerformanceDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As ProductPricePerformanceCriteriaArguments) As DataTable
        Return GetProductPricePerformanceDataSource(sysArgs, Nothing, args)
    End Function
    ' Returns the DataTable based upon the criteria in a ProductPricePerformance Object
    Public Overloads Shared Function GetProductPricePerformanceDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction, args As ProductPricePerformanceCriteriaArguments) As DataTable
        ' A fixed list of seven receipt, supplier and currency columns; the ByColumn lookup can
        ' still offer values from other view columns, which the criteria may filter on.
        Dim selectStatement As String = "SELECT InwardsReceiptNumber, PurchaseOrderNumber, InvoiceNumber, ReceiptedDate, SupplierDescription, FacilityDescription, CurrencyCode FROM dbo.vw_ProductPricePerformanceReport"
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            ' Assigned to the function name so the command is disposed by the Using block after
            ' the table is filled.
            GetProductPricePerformanceDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function

#End Region
#Region "Product Price Performance (Source View: UnSold)"
    ''' <summary>
    ''' This ByColumn lookup reads vw_ProductPricePerformance_Unsold with the same SQL as
    ''' GetProductPricePerformanceUnsoldDataSourceByColumn further down, so both return the same
    ''' values for a given column.
    ''' </summary>
    Public Overloads Shared Function GetDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_ProductPricePerformance_Unsold GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        ' Runs without a transaction, like every ByColumn method here.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function


    ''' <summary>
    ''' Chosen by overload resolution when a CriteriaArguments is passed; it forwards with a Nothing
    ''' transaction to the overload below.
    ''' </summary>
    Public Overloads Shared Function GetDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As CriteriaArguments) As DataTable
        Return GetDataSource(sysArgs, Nothing, args)
    End Function

    ' Returns the DataTable based upon the criteria in a ProductPricePerformance object
    Public Overloads Shared Function GetDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction,
                                                           args As CriteriaArguments) As DataTable
        ' SELECT * makes the returned columns follow vw_ProductPricePerformance_Unsold.
        Dim selectStatement As String = "SELECT  *  FROM dbo.vw_ProductPricePerformance_Unsold"
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            ' The command is disposed at End Using after the table is filled and assigned as the
            ' return value.
            GetDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function

#End Region
#Region "Product Price Performance (Source View: Purchased)"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_ProductPricePerformance_Purchased, the
    ''' purchased-side source view.
    ''' </summary>
    Public Overloads Shared Function GetProductPricePerformancePurchasedDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        ' Bracket escaping and GROUP BY are as in the other lookups; only the view name differs.
        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_ProductPricePerformance_Purchased GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function


    ''' <summary>
    ''' Forwards with a Nothing transaction to the DbTransaction overload below.
    ''' </summary>
    Public Overloads Shared Function GetProductPricePerformancePurchasedDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As ProductPricePerformancePurchasedCriteriaArguments) As DataTable
        Return GetProductPricePerformancePurchasedDataSource(sysArgs, Nothing, args)
    End Function

    ' Returns the DataTable based upon the criteria in a ProductPricePerformance object
    Public Overloads Shared Function GetProductPricePerformancePurchasedDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction,
                                                           args As ProductPricePerformancePurchasedCriteriaArguments) As DataTable
        ' All columns of vw_ProductPricePerformance_Purchased are returned, so its schema defines
        ' the table.
        Dim selectStatement As String = "SELECT  *  FROM dbo.vw_ProductPricePerformance_Purchased"
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        ' The WHERE text is built from ProductPricePerformancePurchasedCriteriaArguments, so
        ' filtering depends on which of its criteria are set.
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            GetProductPricePerformancePurchasedDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function

#End Region
#Region "Product Price Performance (Source View: Sold)"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_ProductPricePerformance_Sold, the sold-side
    ''' source view.
    ''' </summary>
    Public Overloads Shared Function GetProductPricePerformanceSoldDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_ProductPricePerformance_Sold GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        ' No transaction is passed to DalvaVanProvider here.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function


    ''' <summary>
    ''' Forwards with a Nothing transaction to the overload below.
    ''' </summary>
    Public Overloads Shared Function GetProductPricePerformanceSoldDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As ProductPricePerformanceSoldCriteriaArguments) As DataTable
        Return GetProductPricePerformanceSoldDataSource(sysArgs, Nothing, args)
    End Function

    ' Returns the DataTable based upon the criteria in a ProductPricePerformance object
    Public Overloads Shared Function GetProductPricePerformanceSoldDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction,
                                                           args As ProductPricePerformanceSoldCriteriaArguments) As DataTable
        ' SELECT * returns every column of vw_ProductPricePerformance_Sold.
        Dim selectStatement As String = "SELECT  *  FROM dbo.vw_ProductPricePerformance_Sold"
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            ' Assigning to the function name lets the Using block dispose the command while the
            ' table is returned.
            GetProductPricePerformanceSoldDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function

#End Region

#Region "Product Price Performance (Source View: UnSold)"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_ProductPricePerformance_Unsold; only text
    ''' columns reach AddItemToDataTable.
    ''' </summary>
    Public Overloads Shared Function GetProductPricePerformanceUnsoldDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_ProductPricePerformance_Unsold GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function


    ''' <summary>
    ''' Forwards to the DbTransaction overload with Nothing and the
    ''' ProductPricePerformanceUnsoldCriteriaArguments.
    ''' </summary>
    Public Overloads Shared Function GetProductPricePerformanceUnsoldDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As ProductPricePerformanceUnsoldCriteriaArguments) As DataTable
        Return GetProductPricePerformanceUnsoldDataSource(sysArgs, Nothing, args)
    End Function

    ' Returns the DataTable based upon the criteria in a ProductPricePerformance object
    Public Overloads Shared Function GetProductPricePerformanceUnsoldDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction,
                                                           args As ProductPricePerformanceUnsoldCriteriaArguments) As DataTable
        ' Same view and SELECT * as GetDataSource above, so the two return the same columns and
        ' differ only in the criteria type used to build the WHERE text.
        Dim selectStatement As String = "SELECT  *  FROM dbo.vw_ProductPricePerformance_Unsold"
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            GetProductPricePerformanceUnsoldDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function

#End Region

#Region "Packaging Transaction Report"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_PackagingTransactionReport for the packaging
    ''' transaction report's filters.
    ''' </summary>
    Public Overloads Shared Function GetPackagingTransactionReportDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_PackagingTransactionReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        ' Runs outside any caller transaction, through DalvaVanProvider.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards with a Nothing transaction to the overload that takes a DbTransaction and the
    ''' PackagingTransactionReportCriteriaArguments.
    ''' </summary>
    Public Overloads Shared Function GetPackagingTransactionReportDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As PackagingTransactionReportCriteriaArguments) As DataTable
        Return GetPackagingTransactionReportDataSource(sysArgs, Nothing, args)
    End Function

#End Region

#Region "Grower Cost Analysis Report"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_GrowerCostAnalysisReport; the names here are
    ''' the view's own names, not the spaced aliases the criteria query returns.
    ''' </summary>
    Public Overloads Shared Function GetGrowerCostAnalysisReportDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_GrowerCostAnalysisReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards with a Nothing transaction to the overload below, which renames the output columns.
    ''' </summary>
    Public Overloads Shared Function GetGrowerCostAnalysisReportDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As GrowerCostAnalysisReportCriteriaArguments) As DataTable
        Return GetGrowerCostAnalysisReportDataSource(sysArgs, Nothing, args)
    End Function

    ' Returns the DataTable based upon the criteria in a GrowerCostAnalysisReport object
    Public Overloads Shared Function GetGrowerCostAnalysisReportDataSource(ByVal sysArgs As ISystemArguments,
                                                   ByVal transaction As DbTransaction,
                                                           args As GrowerCostAnalysisReportCriteriaArguments) As DataTable
        Dim selectStatement As String = "SELECT  *  FROM dbo.vw_GrowerCostAnalysisReport"
        ' Each column is aliased to a spaced display name, so the DataTable has columns such as
        ' "Payment Run Number" instead of PaymentRunNumber. CONVERT with style 103 turns
        ' InvoiceDate into dd/mm/yyyy text, so "Invoice Date" is a string and sorts as text; for
        ' example 02/01/2024 sorts before 15/12/2023.
        selectStatement = "SELECT [PaymentRunNumber] as 'Payment Run Number' ,[SupplierCode] as 'Supplier Code' ,[SupplierDescription] as 'Supplier Description' ,[SupplierModuleCode] as 'Supplier Module Code' ,[SupplierModuleDescription] as 'Supplier Module Description' ,[CostTypeCode] as 'Cost Type Code' ,[CostTypeDescription] as 'Cost Type Description' ,[Quantity] ,[Rate] ,[Total] ,[ChargeMethodCode] as 'Charge Method Code' ,[ChargeMethodDescription] as 'Charge Method Description' ,[ProductCode] as 'Product Code' ,[ProductDescription] as 'Product Description' ,[PickingMethodCode] as 'Picking Method Code' ,[PickingMethodDescription] as 'Picking Method Description' ,[VarietyCode] as 'Variety Code' ,[VarietyDescription] as 'Variety Description' ,[ProduceCode] as 'Produce Code' ,[ProduceDescription] as 'Produce Description' ,[HandlingUnitCode] as 'Handling Unit Code' ,[HandlingUnitDescription] as 'Handling Unit Description' ,[ProductSizeCode] as 'Product Size Code' ,[ProductSizeDescription] as 'Product Size Description' ,[ProductGroupCode] as 'Product Group Code' ,[ProductGroupDescription] as 'Product Group Description' ,[GradeCode] as 'Grade Code' ,[GradeDescription] as 'Grade Description' ,[BrandCode] as 'Brand Code' ,[BrandDescription] as 'Brand Description' ,[PackTypeCode] as 'Pack Type Code' ,[PackTypeDescription] as 'Pack Type Description' ,CONVERT(varchar(20), [InvoiceDate], 103) as 'Invoice Date' FROM [vw_GrowerCostAnalysisReport]"
        Dim orderByStatement As String = ""
        Dim groupByStatement As String = ""
        ' Any column names the WHERE text uses must be the view's own names, such as SupplierCode,
        ' because WHERE is evaluated before the SELECT aliases exist.
        Dim whereStatement As String = Core.Data.CreateWhereFromArrayList(args)
        Using sqlCommand As DbCommand = Core.Data.CreateCommand(
            sysArgs,
            transaction,
            args,
            selectStatement,
            whereStatement,
            orderByStatement,
            groupByStatement)
            ' The table, with its aliased column names, is returned after the Using block disposes
            ' the command.
            GetGrowerCostAnalysisReportDataSource = Core.Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
        End Using
    End Function
#End Region

#Region "Product Report"
    ''' <summary>
    ''' Distinct, ascending values of one column of vw_ProductReport, with the add-item step applied
    ''' only when the column is text.
    ''' </summary>
    Public Overloads Shared Function GetProductReportDataSourceByColumn(ByVal sysArgs As ISystemArguments,
        columnName As String,
        Optional addItem As Constants.addItemIndex = Constants.addItemIndex.SHOW) As DataTable

        Dim selectStatement As String = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_ProductReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        ' No transaction is passed, so this lookup stands apart from any transaction the caller
        ' holds.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(selectStatement, Nothing, "", "")
        Dim columnDataType = dt.Columns(columnName).DataType.Name

        If columnDataType = "String" Then
            Core.Data.AddItemToDataTable(dt, addItem)
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Forwards with a Nothing transaction to the overload taking a DbTransaction and the
    ''' ProductReportCriteriaArguments.
    ''' </summary>
    Public Overloads Shared Function GetProductReportDataSource(ByVal sysArgs As ISystemArguments,
                                                        args As ProductReportCriteriaArguments) As DataTable
        Return GetProductReportDataSource(sysArgs, Nothing, args)
    End Function

#End Region
End Class
