' Builds DataTables for reports from SQL Server views, in two ways. The ByColumn methods fetch the
' distinct, sorted values of one view column for use as a filter list, straight through
' sysArgs.DalvaVanProvider. They apply no criteria, and a String column gets an extra item
' inserted by AddItemToDataTable. The full data-source methods pass a criteria object to
' CreateWhereFromArrayList, give the resulting where clause to CreateCommand with the select text
' and empty group and order strings, and run the command with ExecuteDataTable inside a Using
' block. The shorter overloads pass Nothing for the transaction and forward everything else
' unchanged.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports DorleZa.BusinessObjects.Constants.Enumerations
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Data
Imports DorleZa.Interfaces.Constants
Imports DorleZa.Reports.Criteria
Imports System.Windows.Forms
Imports DorleZa.RegistryWrappers
Imports DorleZa.Models.Constants.Enumerations
Imports DorleZa.Models.Constants.Enumerations.Registry

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region " Product Report "

    ''' <summary>
    ''' Returns every row of vw_ProductReport that matches the criteria in args, with each column
    ''' renamed to a spaced display heading, on the given transaction, which may be Nothing.
    ''' </summary>
    Public Shared Overloads Function GetProductReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As ProductReportCriteriaArguments) As DataTable
        Dim commandText As String = "SELECT  *  FROM dbo.vw_ProductReport"
        ' Replaces the plain SELECT * text just above, so the returned DataTable columns carry
        ' headings such as "Product Code" instead of the raw view names; any caller or report
        ' layout that reads columns by name must use these aliased headings.
        commandText = "SELECT [ProductCode] as [Product Code] ,[ProductDescription] as [Product Description] ,[VarietyCode] as [Variety Code] ,[VarietyDescription] as [Variety Description] ,[GradeCode] as [Grade Code] ,[GradeDescription] as [Grade Description] ,[ProduceCode] as [Produce Code] ,[ProduceDescription] as [Produce Description] ,[HandlingUnitCode] as [Handling Unit Code] ,[HandlingUnitDescription] as [Handling Unit Description] ,[PackTypeCode] as [Pack Type Code] ,[PackTypeDescription] as [Pack Type Description] ,[ProductSizeCode] as [Product Size Code] ,[ProductSizeDescription] as [Product Size Description] ,[ProductGroupCode] as [Product Group Code] ,[ProductGroupDescription] as [Product Group Description] ,[OrderVarietyCode] as [Order Variety Code] ,[OrderVarietyDescription] as [Order Variety Description] ,[PickingMethodCode] as [Picking Method Code] ,[PickingMethodDescription] as [Picking Method Description] ,[BrandCode] as [Brand Code] ,[BrandDescription] as [Brand Description] ,[OrderSizeCode] as [Order Size Code] ,[OrderSizeDescription] as [Order Size Description] ,[PalletTypeCode] as [Pallet Type Code] ,[PalletTypeDescription] as [Pallet Type Description] ,[PackagingMaterialSetCode] as [Packaging Material Set Code] ,[PackagingMaterialSetDescription] as [Packaging Material Set Description] ,[PackagingMaterialCode] as [Packaging Material Code] ,[PackagingMaterialDescription] as [Packaging Material Description] ,[PackagingMaterialSupplierCode] as [Packaging Material Supplier Code] ,[PackagingMaterialSupplierDescription] as [Packaging Material Supplier Description] FROM [dbo].[vw_ProductReport]"
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        ' The where clause is built from args alone, so the same criteria object both filters the
        ' rows here and is handed to CreateCommand below.
        Dim whereClause As String = CreateWhereFromArrayList(args)
        ' CreateCommand combines the select text with the where, group and order strings; empty
        ' group and order strings leave the view's own row order in place.
        Using cmd As System.Data.Common.DbCommand = CreateCommand(sysArgs, transaction, args, commandText, whereClause, groupBy, orderBy)
            ' Returning from inside the Using block still disposes the command once
            ' ExecuteDataTable has produced the table, so the DataTable must not depend on the
            ' command staying alive.
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function
#End Region

#Region " Packrun Charges Report "

    ''' <summary>
    ''' Fills a filter list with the distinct values of one column of vw_PackrunChargesPivotReport;
    ''' addItem, which defaults to AfterFirstItem, is passed to AddItemToDataTable only when the
    ''' column is text.
    ''' </summary>
    Public Shared Function GetPackrunChargesReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        ' Doubling every closing bracket keeps the name inside one bracket-quoted SQL Server
        ' identifier; for example, Grower]Name becomes [Grower]]Name], which the server reads back
        ' as the single column Grower]Name.
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        ' Grouping on the single selected column returns one row per distinct value, and a column
        ' that holds NULLs also yields one NULL row.
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_PackrunChargesPivotReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        ' No criteria or where clause is used here, so the list spans the whole view and is not
        ' narrowed by other filters the user has chosen.
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        ' The result column is looked up by the unescaped name, because the server labels a
        ' bracket-quoted column with the identifier itself, without the doubled brackets.
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        ' Only text columns get the extra item; a date or numeric column comes back as plain
        ' values, since the comparison is on the CLR type name and matches System.String alone.
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        ' The returned table has exactly one column, named columnName.
        Return dt
    End Function

    ''' <summary>
    ''' Forwards to the transaction-taking overload with Nothing as the transaction and args
    ''' unchanged.
    ''' </summary>
    Public Shared Function GetPackrunChargesReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As PackrunChargesReportCriteriaArguments) As DataTable
        Return GetPackrunChargesReportDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region " Credit Summary Report "

    ''' <summary>
    ''' Builds the distinct, sorted value list for one column of vw_CreditSummaryReport, using the
    ''' same escaping, grouping and text-only extra item as the packrun charges list.
    ''' </summary>
    Public Shared Function GetCreditSummaryReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_CreditSummaryReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        ' The type check uses the column the query returned, so the extra item depends on the
        ' view's column type and not on the name passed in.
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Runs the credit summary data source with no transaction, passing the criteria object
    ''' straight through.
    ''' </summary>
    Public Shared Function GetCreditSummaryReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As CreditSummaryReportCriteriaArguments) As DataTable
        Return GetCreditSummaryReportDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region " Packrun Summary Report "

    ''' <summary>
    ''' Returns the distinct values of one column of vw_PackrunSummaryPivotReport for a filter list;
    ''' text columns receive the extra item at the addItem position.
    ''' </summary>
    Public Shared Function GetPackrunSummaryPivotReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_PackrunSummaryPivotReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Forwards the packrun summary criteria with Nothing for the transaction.
    ''' </summary>
    Public Shared Function GetPackrunSummaryPivotReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As PackrunSummaryPivotReportCriteriaArguments) As DataTable
        Return GetPackrunSummaryPivotReportDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region " Deleted Stock Report "

    ''' <summary>
    ''' Lists the distinct values of one column of vw_DeletedStockReport, sorted by that same
    ''' column, with the addItem entry added only for String columns.
    ''' </summary>
    Public Shared Function GetDeletedStockPivotDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_DeletedStockReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Calls the deleted stock overload that takes a transaction, passing Nothing.
    ''' </summary>
    Public Shared Function GetDeletedStockPivotDataSource(ByVal sysArgs As ISystemArguments, ByVal args As DeletedStockPivotCriteriaArguments) As DataTable
        Return GetDeletedStockPivotDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region " Grower Packing Summary Report "

    ''' <summary>
    ''' Produces the filter values for one column of vw_GrowerPackingSummary, the same view the full
    ''' grower packing data source below reads.
    ''' </summary>
    Public Shared Function GetGrowerPackingSummaryDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_GrowerPackingSummary GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Convenience overload: no transaction, same criteria.
    ''' </summary>
    Public Shared Function GetGrowerPackingSummaryDataSource(ByVal sysArgs As ISystemArguments, ByVal args As GrowerPackingSummaryCriteriaArguments) As DataTable
        Return GetGrowerPackingSummaryDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Returns all columns of vw_GrowerPackingSummary for the rows the criteria select; because it
    ''' uses SELECT *, column names and order follow the view definition.
    ''' </summary>
    Public Shared Function GetGrowerPackingSummaryDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As GrowerPackingSummaryCriteriaArguments) As DataTable
        Dim commandText As String = "SELECT  *  FROM dbo.vw_GrowerPackingSummary"
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        ' The filter columns offered by the ByColumn method above come from this same view, so
        ' values picked from that list match columns this where clause can test.
        Dim whereClause As String = CreateWhereFromArrayList(args)
        ' Group and order are both empty, so the rows come back in whatever order the server
        ' returns them.
        Using cmd As System.Data.Common.DbCommand = CreateCommand(sysArgs, transaction, args, commandText, whereClause, groupBy, orderBy)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function
#End Region

#Region " Order Despatch Report "

    ''' <summary>
    ''' Supplies the distinct values of one column of vw_OrderDespatchReport for a filter list, with
    ''' the extra item only on text columns.
    ''' </summary>
    Public Shared Function GetOrderDespatchReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_OrderDespatchReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Forwards the order despatch criteria with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetOrderDespatchReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As OrderDespatchReportCriteriaArguments) As DataTable
        Return GetOrderDespatchReportDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region " Inwards Receipt Pack Listing Report "

    ''' <summary>
    ''' Returns the sorted distinct values of one column of vw_InwardsReceiptPackListingReport;
    ''' non-String columns are returned without the extra item.
    ''' </summary>
    Public Shared Function GetInwardsReceiptPackListingReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_InwardsReceiptPackListingReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Passes summaryMode and showOriginals through unchanged to the overload that takes a
    ''' transaction, with Nothing supplied for it.
    ''' </summary>
    Public Shared Function GetInwardsReceiptPackListingReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As InwardsReceiptPackListingReportCriteriaArguments, ByVal summaryMode As Boolean, ByVal showOriginals As Boolean) As DataTable
        Return GetInwardsReceiptPackListingReportDataSource(sysArgs, Nothing, args, summaryMode, showOriginals)
    End Function
#End Region

#Region " Purchase Order Pivot Report "

    ''' <summary>
    ''' Builds the filter list for one column of vw_PurchaseOrderPivotReport by grouping and sorting
    ''' on that column.
    ''' </summary>
    Public Shared Function GetPurchaseOrderPivotReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_PurchaseOrderPivotReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Runs the purchase order pivot data source without a transaction.
    ''' </summary>
    Public Shared Function GetPurchaseOrderPivotReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As PurchaseOrderPivotReportCriteriaArguments) As DataTable
        Return GetPurchaseOrderPivotReportDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region " Product Packaging Charges Schedule "

    ''' <summary>
    ''' Collects the distinct values of one column of vw_ProductPackagingChargesSchedule, adding the
    ''' addItem entry when the column holds strings.
    ''' </summary>
    Public Shared Function GetProductPackagingChargesScheduleDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_ProductPackagingChargesSchedule GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Forwards the packaging charges schedule criteria with Nothing for the transaction.
    ''' </summary>
    Public Shared Function GetProductPackagingChargesScheduleDataSource(ByVal sysArgs As ISystemArguments, ByVal args As ProductPackagingChargesScheduleCriteriaArguments) As DataTable
        Return GetProductPackagingChargesScheduleDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region " Order Marshalling Summary Report "

    ''' <summary>
    ''' Returns the distinct values of one column of vw_OrderMarshallingSummaryReport, sorted, for
    ''' use as a filter choice list.
    ''' </summary>
    Public Shared Function GetOrderMarshallingSummaryReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_OrderMarshallingSummaryReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Convenience overload that supplies Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetOrderMarshallingSummaryReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As OrderMarshallingSummaryReportCriteriaArguments) As DataTable
        Return GetOrderMarshallingSummaryReportDataSource(sysArgs, Nothing, args)
    End Function
#End Region

#Region " Combined Packout Report "

    ''' <summary>
    ''' Builds a filter list from one column of vw_CombinedPackoutReportPackrunFilters, the same
    ''' view the full combined packout data source selects from.
    ''' </summary>
    Public Shared Function GetCombinedPackoutReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        ' Any column name accepted here must exist in vw_CombinedPackoutReportPackrunFilters,
        ' because the list and the report both read that one view.
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_CombinedPackoutReportPackrunFilters GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Forwards the combined packout criteria with no transaction.
    ''' </summary>
    Public Shared Function GetCombinedPackoutReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As CombinedPackoutReportCriteriaArguments) As DataTable
        Return GetCombinedPackoutReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Returns every column of vw_CombinedPackoutReportPackrunFilters for the rows the criteria
    ''' select, with no grouping and no explicit sort.
    ''' </summary>
    Public Shared Function GetCombinedPackoutReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As CombinedPackoutReportCriteriaArguments) As DataTable
        Dim commandText As String = "SELECT  *  FROM dbo.vw_CombinedPackoutReportPackrunFilters"
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        Dim whereClause As String = CreateWhereFromArrayList(args)
        Using cmd As System.Data.Common.DbCommand = CreateCommand(sysArgs, transaction, args, commandText, whereClause, groupBy, orderBy)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function
#End Region

#Region " Web Portal Security Report "

    ''' <summary>
    ''' Lists the distinct values of one column of vw_WebPortalSecurityReport, with the extra item
    ''' added for String columns only.
    ''' </summary>
    Public Shared Function GetWebPortalSecurityReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_WebPortalSecurityReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Runs the web portal security data source with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetWebPortalSecurityReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As WebPortalSecurityReportCriteriaArguments) As DataTable
        Return GetWebPortalSecurityReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Returns all columns of vw_WebPortalSecurityReport filtered by the where clause built from
    ''' the criteria; column layout follows the view because of SELECT *.
    ''' </summary>
    Public Shared Function GetWebPortalSecurityReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As WebPortalSecurityReportCriteriaArguments) As DataTable
        Dim commandText As String = "SELECT  *  FROM dbo.vw_WebPortalSecurityReport"
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        Dim whereClause As String = CreateWhereFromArrayList(args)
        Using cmd As System.Data.Common.DbCommand = CreateCommand(sysArgs, transaction, args, commandText, whereClause, groupBy, orderBy)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function
#End Region

#Region " Pallet Temperature Report "

    ''' <summary>
    ''' Builds the sorted distinct value list for one column of vw_PalletTemperatureReport;
    ''' filterable columns carry spaced names such as Pallet Number, and the bracket quoting handles
    ''' the spaces.
    ''' </summary>
    Public Shared Function GetPalletTemperatureReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_PalletTemperatureReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Forwards the pallet temperature criteria with Nothing for the transaction.
    ''' </summary>
    Public Shared Function GetPalletTemperatureReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As PalletTemperatureReportCriteriaArguments) As DataTable
        Return GetPalletTemperatureReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Returns a fixed set of fourteen columns from vw_PalletTemperatureReport for the rows
    ''' matching the criteria, so adding a column to the view does not change this table until it is
    ''' added to the select list.
    ''' </summary>
    Public Shared Function GetPalletTemperatureReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As PalletTemperatureReportCriteriaArguments) As DataTable
        ' Names with spaces are bracket-quoted, while Supplier, Planting and Temperature need no
        ' brackets; a new spaced column added here must be bracketed too.
        Dim commandText As String = "SELECT [Pallet Number], [Inwards Receipt Number], [Receipted Date], Supplier, [Supplier Module], Planting, [Pallet Type], [Temperature Set Code], [Temperature Set Description], [Temperature Type Code], [Temperature Type Description], [Temperature Type Initial], Temperature, [Temperature Date] FROM dbo.vw_PalletTemperatureReport"
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        Dim whereClause As String = CreateWhereFromArrayList(args)
        Using cmd As System.Data.Common.DbCommand = CreateCommand(sysArgs, transaction, args, commandText, whereClause, groupBy, orderBy)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function
#End Region

#Region " Picker Exception Report "

    ''' <summary>
    ''' Gives the distinct values of one column of vw_PickerExceptionReport for a filter list, text
    ''' columns getting the extra item.
    ''' </summary>
    Public Shared Function GetPickerExceptionReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_PickerExceptionReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Convenience overload passing Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPickerExceptionReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As PickerExceptionReportCriteriaArguments) As DataTable
        Return GetPickerExceptionReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Returns twenty-five named columns from vw_PickerExceptionReport, unaliased, so the DataTable
    ''' uses the view's own names such as PackNumber and TippedPackrun.
    ''' </summary>
    Public Shared Function GetPickerExceptionReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As PickerExceptionReportCriteriaArguments) As DataTable
        Dim commandText As String = "SELECT PackNumber, PalletNumber, SupplierDescription, ProductDescription, InwardsReceiptNumber, ReceiptedDate, PalletStatusDescription, SupplierCode, PlantingCode, PackedOnDate, ProductCode, VarietyCode, VarietyDescription, SpecWeight, FieldPackQualityCode, FieldPackQualityDescription, SupplierModuleCode, SupplierModuleDescription, ProduceCode, ProduceDescription, PickRateCode, PickRateDescription, ActualWeight, PackQuantity, TippedPackrun FROM dbo.vw_PickerExceptionReport"
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        Dim whereClause As String = CreateWhereFromArrayList(args)
        Using cmd As System.Data.Common.DbCommand = CreateCommand(sysArgs, transaction, args, commandText, whereClause, groupBy, orderBy)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function
#End Region


#Region " Pallet Indicator Report "

    ''' <summary>
    ''' Lists the distinct values of one column of vw_PalletIndicators; this list always reads that
    ''' view and not the originals view chosen by the registry setting in the data source below.
    ''' </summary>
    Public Shared Function GetPalletIndicatorReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_PalletIndicators GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Forwards the pallet indicator criteria with Nothing for the transaction.
    ''' </summary>
    Public Shared Function GetPalletIndicatorReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As PalletIndicatorReportCriteriaArguments) As DataTable
        Return GetPalletIndicatorReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Returns twenty named columns of pallet indicator data, reading either vw_PalletIndicators or
    ''' vw_PalletIndicatorsOriginals depending on the ShowOriginalPalletsV2 registry setting.
    ''' </summary>
    Public Shared Function GetPalletIndicatorReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As PalletIndicatorReportCriteriaArguments) As DataTable
        Dim commandText As String = "SELECT PalletNumber, PalletIndicatorCode, PalletIndicatorDescription, PalletIndicatorTypeCode, PalletIndicatorTypeDescription, FacilityCode, FacilityDescription, PalletStatusDescription, PalletTypeCode, PalletTypeDescription, ProductCode, ProductDescription, VarietyCode, VarietyDescription, ProduceCode, ProduceDescription, LocationRoomCode, LocationRoomDescription, LocationRowCode, LocationColumn FROM dbo.vw_PalletIndicators"
        ' The where clause is built before the view swap, so any reference it makes to
        ' vw_PalletIndicators is rewritten together with the FROM clause.
        Dim whereClause As String = CreateWhereFromArrayList(args)

        ' The setting is read through Registry.AppReg for the current sysArgs on every call, so
        ' changing it affects the next report run without rebuilding anything else.
        If Registry.AppReg(sysArgs).ShowOriginalPalletsV2 = True Then
            ' String.Replace rewrites every occurrence, so the select text ends up reading only
            ' from vw_PalletIndicatorsOriginals.
            commandText = commandText.Replace("vw_PalletIndicators", "vw_PalletIndicatorsOriginals")
            ' Swapping the view name in the where clause too keeps any view-qualified condition
            ' pointing at the same view as the FROM clause; without it the query would name a view
            ' it does not select from.
            whereClause = whereClause.Replace("vw_PalletIndicators", "vw_PalletIndicatorsOriginals")
        End If

        Dim groupBy As String = ""
        Dim orderBy As String = ""
        ' The command is built only after both strings have been rewritten, so the registry choice
        ' decides the view for the whole statement.
        Using cmd As System.Data.Common.DbCommand = CreateCommand(sysArgs, transaction, args, commandText, whereClause, groupBy, orderBy)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function
#End Region

#Region " Supplier Pool Intake Report "

    ''' <summary>
    ''' Builds the distinct, sorted value list for one column of vw_SupplierPoolIntakeReport.
    ''' </summary>
    Public Shared Function GetSupplierPoolIntakeReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_SupplierPoolIntakeReport GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Forwards the supplier pool intake criteria with Nothing for the transaction.
    ''' </summary>
    Public Shared Function GetSupplierPoolIntakeReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As SupplierPoolIntakeReportCriteriaArguments) As DataTable
        Return GetSupplierPoolIntakeReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Returns fifteen named columns from vw_SupplierPoolIntakeReport, including payment run,
    ''' supplier and receipt fields, for the rows the criteria select.
    ''' </summary>
    Public Shared Function GetSupplierPoolIntakeReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As SupplierPoolIntakeReportCriteriaArguments) As DataTable
        ' Both the Id columns and their matching code and description columns are selected, so
        ' callers get keys and display text in one table.
        Dim commandText As String = "SELECT PaymentRunID, PaymentRunNumber, StartDate, EndDate, SupplierId, ProduceId, SupplierDescription, SupplierCode, ExternalLoadNumber, ReceiptedDate, GradeDescription, HandlingUnitDescription, ProductSizeCode, Units, EntityName FROM dbo.vw_SupplierPoolIntakeReport"
        Dim orderBy As String = "Order By ReceiptedDate"
        Dim groupBy As String = ""
        Dim whereClause As String = CreateWhereFromArrayList(args)
        Using cmd As System.Data.Common.DbCommand = CreateCommand(sysArgs, transaction, args, commandText, whereClause, orderBy, groupBy)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function
#End Region

#Region " Pallet Treatments Report "

    ''' <summary>
    ''' Collects the distinct values of one column of vw_PalletTreatments, adding the addItem entry
    ''' when the column is text.
    ''' </summary>
    Public Shared Function GetPalletTreatmentsDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.AfterFirstItem) As DataTable
        Dim safeColumnName As String = Replace(columnName, "]", "]]")
        Dim commandText As String = "SELECT [" + safeColumnName + "] FROM vw_PalletTreatments GROUP BY [" + safeColumnName + "] ORDER BY [" + safeColumnName + "]" ' ORDER BY should be the same Column !
        Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(commandText, Nothing, "", "")
        Dim ColDataType As String = dt.Columns(columnName).DataType.Name
        If ColDataType = "String" Then
            AddItemToDataTable(dt, addItem)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Runs the pallet treatments data source with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPalletTreatmentsDataSource(ByVal sysArgs As ISystemArguments, ByVal args As PalletTreatmentsCriteriaArguments) As DataTable
        Return GetPalletTreatmentsDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Returns all columns of vw_PalletTreatments filtered by the criteria, with no grouping and no
    ''' explicit sort; the result mirrors the view's column layout.
    ''' </summary>
    Public Shared Function GetPalletTreatmentsDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction, ByVal args As PalletTreatmentsCriteriaArguments) As DataTable
        Dim commandText As String = "SELECT  *  FROM dbo.vw_PalletTreatments"
        Dim groupBy As String = ""
        Dim orderBy As String = ""
        Dim whereClause As String = CreateWhereFromArrayList(args)
        Using cmd As System.Data.Common.DbCommand = CreateCommand(sysArgs, transaction, args, commandText, whereClause, groupBy, orderBy)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function
#End Region

End Class
