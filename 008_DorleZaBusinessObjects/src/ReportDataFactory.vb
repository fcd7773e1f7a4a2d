' Builds the DataTables behind a set of reports, each read from one SQL Server view. For each
' report there is a ByColumn method that lists one view column's distinct values for filter
' choices, and an overload without a transaction that passes Nothing on. Several reports also have
' a transaction-taking overload that assembles select, where, order-by and group-by text and hands
' them to CreateCommand and ExecuteDataTable. In those overloads the where text is generated from
' the criteria arguments by CreateWhereFromArrayList, and the packrun report adds a second stage
' that fills grader columns after the query. InitHandler registers this class's
' SetDynamicFilterParameterValue as the core factory's callback, and that method forwards straight
' back to the core implementation.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants.addItemIndex
Imports System.Web
Imports DorleZa.Models
Imports Z.BulkOperations

#Region " Model Classes "

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    ''' <summary>
    ''' Holds no state; the instance exists so callers working through IReportDataFactory can reach
    ''' the shared members below.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Instance entry for the interface; it runs the same shared registration as InitHandler, so
    ''' calling either one leaves the core callback pointing at this class.
    ''' </summary>
    Public Sub CallSharedInitHandler() Implements Torvovia.Core.IReportDataFactory.CallSharedInitHandler
        InitHandler()
    End Sub

    ''' <summary>
    ''' Runs the core factory's own initialisation first and only then assigns the dynamic-filter
    ''' callback, so whatever the core step sets, the handler left in place afterwards is this
    ''' class's SetDynamicFilterParameterValue.
    ''' </summary>
    Public Shared Sub InitHandler()
        Torvovia.Core.ReportDataFactory.InitHandler()
        Torvovia.Core.ReportDataFactory.SetDynamicFilterParameterValueHandler = New Torvovia.Core.ReportDataFactory.SetDynamicFilterParameterValueCallback(AddressOf SetDynamicFilterParameterValue)
    End Sub

    ''' <summary>
    ''' Interface-facing wrapper that passes sender and e unchanged to the shared method.
    ''' </summary>
    Public Sub CallSharedSetDynamicFilterParameterValue(ByVal sender As Torvovia.Core.FilterArguments, ByVal e As Torvovia.Core.SetDynamicFilterParameterValueArgs) Implements Torvovia.Core.IReportDataFactory.CallSharedSetDynamicFilterParameterValue
        SetDynamicFilterParameterValue(sender, e)
    End Sub

    ''' <summary>
    ''' Target of the registered callback; it adds no logic of its own and passes the filter
    ''' arguments straight to the core implementation, so dynamic filter values are resolved exactly
    ''' as the core factory resolves them.
    ''' </summary>
    Public Shared Sub SetDynamicFilterParameterValue(ByVal sender As Torvovia.Core.FilterArguments, ByVal e As Torvovia.Core.SetDynamicFilterParameterValueArgs)
        Torvovia.Core.ReportDataFactory.SetDynamicFilterParameterValue(sender, e)
    End Sub

    ''' <summary>
    ''' Lists the distinct values of one column of vw_CustomBinList, sorted ascending, for use as a
    ''' filter choice list. GROUP BY on the single selected column yields one row per distinct
    ''' value, with NULL forming its own group.
    ''' </summary>
    Public Shared Function GetInwardsPalletListReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        ' Each ] in the name is doubled before the name is wrapped in brackets, so a name such as
        ' Bin]No becomes [Bin]]No] and stays one quoted identifier; the result column still
        ' carries the raw name, which the lookup on the next line relies on.
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_CustomBinList GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        ' DataType.Name is the short .NET type name, so only text columns match "String"; Int32,
        ' DateTime and other types fall to Case Else, and the addItem choice is ignored for them.
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Convenience overload that passes Nothing for the transaction.
    ''' </summary>
    Public Shared Function GetInwardsPalletListReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As InwardsPalletListReportCriteriaArguments) As DataTable
        Return GetInwardsPalletListReportDataSource(sysArgs, Nothing, args)
    End Function

    Public Shared Function GetInwardsPalletListReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As InwardsPalletListReportCriteriaArguments) As DataTable

        ' Fixed column list; orderByCondition and groupByText stay empty, so no ordering is
        ' requested for this report.
        Dim selectText As String = "SELECT BinNumber, Quantity, HarvestDate, Module, Supplier, ProductDescription, GradeCode, ProductCode, ExternalReference FROM vw_CustomBinList"
        Dim orderByCondition As String = ""
        Dim groupByText As String = ""
        ' The where text is built from args before the command exists and is passed to
        ' CreateCommand separately from selectText, together with args itself.
        Dim where As String = CreateWhereFromArrayList(args)

        ' Returning inside Using still disposes the command once ExecuteDataTable has produced the
        ' table; the same transaction is given to both calls.
        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using

    End Function


    ''' <summary>
    ''' Same distinct-value pattern, against vw_DespatchDetailsReport; a name that is not a column
    ''' of the view fails when the query runs, before the type check is reached.
    ''' </summary>
    Public Shared Function GetDespatchReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_DespatchDetailsReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function


    ''' <summary>
    ''' Forwards to the transaction overload with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetDespatchReportDataSource(ByVal sysArgs As ISystemArguments, args As DespatchReportCriteriaArguments) As DataTable
        Return GetDespatchReportDataSource(sysArgs, Nothing, args)
    End Function


    ''' <summary>
    ''' Distinct values from vw_InventorySummaryReport; because the ORDER BY runs on the column's
    ''' own type, numeric columns sort numerically (2 before 10), while text columns sort as text.
    ''' </summary>
    Public Shared Function GetInventorySummaryDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_InventorySummaryReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function


    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetInventorySummaryDataSource(ByVal sysArgs As ISystemArguments, args As InventorySummaryCriteriaArguments) As DataTable
        Return GetInventorySummaryDataSource(sysArgs, Nothing, args)
    End Function


    ''' <summary>
    ''' Distinct values from vw_DespatchedProductMismatchReport; for a column such as Total Packs
    ''' the brackets keep the space inside the name.
    ''' </summary>
    Public Shared Function GetDespatchedProductMismatchReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_DespatchedProductMismatchReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetDespatchedProductMismatchReportDataSource(ByVal sysArgs As ISystemArguments, args As DespatchedProductMismatchReportCriteriaArguments) As DataTable
        Return GetDespatchedProductMismatchReportDataSource(sysArgs, Nothing, args)
    End Function

    Public Shared Function GetDespatchedProductMismatchReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As DespatchedProductMismatchReportCriteriaArguments) As DataTable

        ' [Total Packs] and [Total Units] are bracketed because their names contain spaces; no
        ' ordering is requested, so row order is whatever the query returns.
        Dim selectText As String = "SELECT ProductId, ProductGroupID, [Total Packs], OrderLineID, LineNumber, OrderLineProductId, OrderLineProductGroupId, OrderID, OrderDate, CustomerID, PaymentRunID, PaymentMethodDescription, [Total Units], OrderNumber, ProductDesc, OrderProductDesc, StartDate, EndDate, PaymentRunNumber FROM vw_DespatchedProductMismatchReport"
        Dim orderByCondition As String = ""
        Dim groupByText As String = ""
        Dim where As String = CreateWhereFromArrayList(args)

        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using

    End Function


    ''' <summary>
    ''' Distinct values from vw_OrderMarshallingReport, for building order marshalling filter
    ''' choices.
    ''' </summary>
    Public Shared Function GetOrderMarshallingReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_OrderMarshallingReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetOrderMarshallingReportDataSource(ByVal sysArgs As ISystemArguments, args As OrderMarshallingReportCriteriaArguments) As DataTable
        Return GetOrderMarshallingReportDataSource(sysArgs, Nothing, args)
    End Function

    Public Shared Function GetOrderMarshallingReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As OrderMarshallingReportCriteriaArguments) As DataTable

        ' The registry wrapper is obtained with the caller's transaction; its
        ' EnableFacilityOnOrderLine setting decides whether the facility columns are real view
        ' columns or constants.
        Dim appReg As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(sysArgs, transaction)
        Dim facilityColumns As Boolean = appReg.EnableFacilityOnOrderLine
        Dim columnList As String = String.Empty
        If facilityColumns Then
            columnList = ", FacilityId, FacilityCode, FacilityDescription"
        Else
            ' With the setting off, the three columns are still produced as the constants -1,
            ' 'ANY' and 'Any', so the result has FacilityId, FacilityCode and FacilityDescription
            ' either way and consumers see the same shape.
            columnList = ", -1 AS FacilityId, 'ANY' AS FacilityCode, 'Any' AS FacilityDescription"
        End If

        ' columnList starts with its own comma so it can sit between TotalWeight and Comments.
        ' TotalWeight is computed per row; for example 20 packs at Weight 12.5 gives 250, and it
        ' is NULL when either factor is NULL.
        Dim selectText As String = "SELECT OrderID, OrderNumber, LineNumber, OrderDate, HandlingUnitTypeCode, Quantity, NoOfPacks, ProductDescription, UnitsPerPack, Weight, FruitPerPack, CustomerDescription, Comment, RequiredDate, OrderUnitTypeID, OrderLineDeletedDate, PONumber, MarketerCode, MarketerDescription, VendorNumber, CustomerProductNumber, CustomerProductDescription, NoOfPacks * Weight AS TotalWeight" &
                    columnList &
                    ", Comments, [Order Supplier Module] FROM dbo.vw_OrderMarshallingReport"

        ' Rows are sorted by the value dbo.fnSortNumericAlpha returns for LineNumber rather than
        ' by LineNumber itself; changing this changes the line order on the report.
        Dim orderByCondition As String = " Order By dbo.fnSortNumericAlpha(LineNumber) "

        Dim groupByText As String = ""
        Dim where As String = CreateWhereFromArrayList(args)

        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function


    ''' <summary>
    ''' Distinct values from vw_PackagingSummary.
    ''' </summary>
    Public Shared Function GetPackagingSummaryDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_PackagingSummary GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPackagingSummaryDataSource(ByVal sysArgs As ISystemArguments, args As PackagingSummaryCriteriaArguments) As DataTable
        Return GetPackagingSummaryDataSource(sysArgs, Nothing, args)
    End Function

    Public Shared Function GetPackagingSummaryDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As PackagingSummaryCriteriaArguments) As DataTable

        ' The literal spans several lines, and the embedded line breaks are only whitespace to
        ' SQL. CustomerPackingNumber is returned under the alias CustomerPackagingNo, so consumers
        ' must use the alias. The trailing space before the closing quote keeps the view name
        ' apart from the text that follows it.
        Dim selectText As String = "SELECT CustomerDescription, CustomerGroupCode, CustomerGroupDescription, OrderDate, OrderNumber, PONumber, ProductDescription, Quantity, CustomerID, OrderID, DespatchDate, DespatchID, PackagingChargesApplicable, CreditDate, MarketerDescription, QuantityCharged, QuantityReturned, ChepDocketNumber
      , Docket2
      , Docket3
      , EstimatedArrivalDate
      , CustomerPackingNumber AS [CustomerPackagingNo]
      , SourceFacilityCode
      , TransportCompanyCode
      , TransportCompanyDescription
      , [Order Supplier Module] FROM vw_PackagingSummary "
        ' Rows are sorted by OrderDate only, so orders sharing a date have no set order among
        ' themselves.
        Dim orderByCondition As String = " ORDER BY OrderDate"
        Dim groupByText As String = ""
        Dim where As String = CreateWhereFromArrayList(args)

        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function


    ''' <summary>
    ''' Distinct values come from vw_InvoiceSummaryReportFromInvoiceObject, so the choices offered
    ''' match that view.
    ''' </summary>
    Public Shared Function GetInvoiceSummaryReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_InvoiceSummaryReportFromInvoiceObject GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetInvoiceSummaryReportDataSource(ByVal sysArgs As ISystemArguments, args As InvoiceSummaryReportCriteriaArguments) As DataTable
        Return GetInvoiceSummaryReportDataSource(sysArgs, Nothing, args)
    End Function


    ''' <summary>
    ''' Distinct values from vw_InwardsReceiptReport.
    ''' </summary>
    Public Shared Function GetInwardsReceiptReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_InwardsReceiptReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' showCurrent is carried through unchanged alongside a Nothing transaction.
    ''' </summary>
    Public Shared Function GetInwardsReceiptReportDataSource(ByVal sysArgs As ISystemArguments, args As InwardsReceiptReportCriteriaArguments, ByVal showCurrent As Boolean) As DataTable
        Return GetInwardsReceiptReportDataSource(sysArgs, Nothing, args, showCurrent)
    End Function


    ''' <summary>
    ''' Distinct values from vw_StockTakeView.
    ''' </summary>
    Public Shared Function GetStockTakeDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_StockTakeView GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetStockTakeDataSource(ByVal sysArgs As ISystemArguments, args As StockTakeCriteriaArguments) As DataTable
        Return GetStockTakeDataSource(sysArgs, Nothing, args)
    End Function



    ''' <summary>
    ''' Distinct values from vw_ContractInvoiceSummary.
    ''' </summary>
    Public Shared Function GetContractInvoiceSummaryDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_ContractInvoiceSummary GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetContractInvoiceSummaryDataSource(ByVal sysArgs As ISystemArguments, args As ContractInvoiceSummaryCriteriaArguments) As DataTable
        Return GetContractInvoiceSummaryDataSource(sysArgs, Nothing, args)
    End Function

    Public Shared Function GetContractInvoiceSummaryDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As ContractInvoiceSummaryCriteriaArguments) As DataTable

        ' Column list for contract invoice lines, including quantity, rate, total and GST per row
        ' as the view supplies them.
        Dim selectText As String = "SELECT PackrunId, SupplierCode, SupplierDescription, ProduceCode, InvoiceNumber, DeductionTypeCode, DeductionTypeDescription, ChargeMethodCode, Quantity, Rate, Total, GST, Date, ProduceDescription, PackrunCode FROM dbo.vw_ContractInvoiceSummary"
        ' Rows are grouped visually by deduction type through this sort; lines within one type
        ' have no set order.
        Dim orderByCondition As String = " ORDER BY DeductionTypeCode"
        Dim groupByText As String = ""
        Dim where As String = CreateWhereFromArrayList(args)

        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Distinct values from vw_PackrunReport.
    ''' </summary>
    Public Shared Function GetPackrunReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_PackrunReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPackrunReportDataSource(ByVal sysArgs As ISystemArguments, args As PackrunReportCriteriaArguments) As DataTable
        Return GetPackrunReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Builds the packrun report in two stages: a query over vw_PackrunReport filtered by args,
    ''' then grader columns filled from vw_PackrunGraderCodes per PackrunId. args is changed in
    ''' place: two filter parameters are added on every call and the first GraderId filter is
    ''' removed, so an args object reused across calls carries the added parameters again each time.
    ''' </summary>
    Public Shared Function GetPackrunReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As PackrunReportCriteriaArguments) As DataTable

        ' DirectCast throws InvalidCastException if args is not a
        ' Torvovia.Core.BaseFilterArguments.
        Dim baseFilter = DirectCast(args, Torvovia.Core.BaseFilterArguments)
        ' DirectCast returns the same object, so these parameters land in args itself. Both
        ' compare their column with -1 using '<>', dropping rows whose PackrunId or
        ' PackrunStatusID is -1, and they carry the parameter names Packrun1 and PackrunStatus1.
        baseFilter.FilterParameters.Add(New Torvovia.Core.FilterParameter("vw_PackrunReport", "PackrunId", DbType.Int32, -1, "<>", "Packrun1"))
        baseFilter.FilterParameters.Add(New Torvovia.Core.FilterParameter("vw_PackrunReport", "PackrunStatusID", DbType.Int32, -1, "<>", "PackrunStatus1"))

        ' Supplier and Module are joined, e.g. 'Smith' and 'M1' give 'Smith - M1', under the name
        ' Module; with SQL Server's default null handling, a NULL in either part makes the whole
        ' value NULL. GraderCode and GraderDescription start as empty placeholders for the second
        ' stage.
        Dim selectText As String = "SELECT  Supplier + ' - ' + Module  as Module, Packrun, SupplierId, SupplierModuleId, EndDateTime, StartDateTime,'' AS GraderCode, PlantingCode, ProductOwnerCode,  PackrunTypeDescription, Inweight, LostKgs, PackrunStatusDescription, PackrunId,'' AS GraderDescription, PaymentRunNumber, EntityAddressID, FruitTipped FROM vw_PackrunReport"
        ' Newest packruns first.
        Dim orderByCondition As String = " ORDER BY StartDateTime Desc"
        Dim groupByText As String = ""
        Dim where As String

        Dim GraderFilter As Torvovia.Interfaces.IFilterParameter
        ' A GraderId filter is not applied as a plain condition on the view; it is taken out of
        ' args and replaced by a subquery on PackRunToGrader.
        If args.FilterParameters.Any(Function(fp) fp.FieldName = "GraderId") Then

            ' Only the first GraderId parameter is removed; any further ones stay in args and go
            ' through the normal where builder.
            GraderFilter = args.FilterParameters.Where(Function(fp) fp.FieldName = "GraderId").First
            args.FilterParameters.Remove(GraderFilter)
            ' Built after the removal, so the generated text holds the remaining filters,
            ' including the two added above.
            where = Torvovia.Core.Data.CreateWhereFromArrayList(args)

            ' CInt turns FieldValue into an integer before formatting and throws if it cannot. For
            ' a value of 7, the appended text keeps only packruns with at least one
            ' PackRunToGrader row for grader 7. The text begins with AND, so it joins onto the
            ' conditions already generated.
            where = where & String.Format(" AND (SELECT COUNT(*) FROM PackRunToGrader WHERE PackrunToGrader.GraderId = {0} AND PackrunToGrader.PackrunId = vw_PackrunReport.PackrunId) > 0", CInt(GraderFilter.FieldValue))
        Else
            where = CreateWhereFromArrayList(args)
        End If


        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            ' Query result; at this point GraderCode and GraderDescription hold empty strings.
            Dim pckdt As DataTable = ExecuteDataTable(sysArgs, transaction, cmd)
            Dim vPckGraders As New vw_PackrunGraderCodes(sysArgs, Nothing)
            ' Field map for the two lookup fields, GraderCode and GraderDescription, that are to
            ' be filled in.
            Dim fieldNameMap As Dictionary(Of String, String) = vPckGraders.GetFieldnameLookupDictionary({"GraderCode", "GraderDescription"})
            ' Key map for PackrunId, the column that ties each report row to its grader rows in
            ' the lookup view.
            Dim keyFieldNameMap As Tuple(Of String, String, Type) = vPckGraders.GetKeyFieldnameMap("PackrunId")
            ' The helper receives pckdt together with the key map, the field map and the lookup's
            ' ListAsDataTable method as its row source; pckdt is the table returned, so whatever
            ' the helper fills must be written into that same table.
            Util.AddCsvColumnsToDatatable(pckdt, keyFieldNameMap, fieldNameMap, AddressOf vPckGraders.ListAsDataTable)

            Return pckdt

        End Using

    End Function


    ''' <summary>
    ''' Distinct values from vw_PaymentSummaryReport.
    ''' </summary>
    Public Shared Function GetPaymentSummaryReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_PaymentSummaryReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetPaymentSummaryReportDataSource(ByVal sysArgs As ISystemArguments, args As PaymentSummaryReportCriteriaArguments) As DataTable
        Return GetPaymentSummaryReportDataSource(sysArgs, Nothing, args)
    End Function


    ''' <summary>
    ''' Distinct values from vw_InternalSalesReport.
    ''' </summary>
    Public Shared Function GetInternalSalesReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_InternalSalesReport GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetInternalSalesReportDataSource(ByVal sysArgs As ISystemArguments, args As InternalSalesReportCriteriaArguments) As DataTable
        Return GetInternalSalesReportDataSource(sysArgs, Nothing, args)
    End Function

    ''' <summary>
    ''' Hook run after the default SQL parts are built; every part is ByRef, so it may rewrite any
    ''' of them. Here only selectText is replaced, with a list that adds PaymentRunID, SupplierId,
    ''' SupplierModuleId, ProductGroupID and ProductId; the where, order and group text are left as
    ''' passed in.
    ''' </summary>
    Private Shared Sub GetInternalSalesReportDataSource_CustomizeSQL(ByRef selectText As String, ByRef where As String, ByRef orderByCondition As String, ByRef groupByText As String, ByVal args As InternalSalesReportCriteriaArguments)

        selectText = "SELECT PaymentRunID, Units, Packs, Product, [Tipped On], " &
                "PackedOn, StartDateTime, TippedOnID, PackedOnID, SupplierModuleCode, SupplierDescription, SupplierId, SupplierModuleId, ProductGroupCode, ProductGroupID, PaymentRunNumber, ProductId FROM vw_InternalSalesReport"

    End Sub

    Public Shared Function GetInternalSalesReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As InternalSalesReportCriteriaArguments) As DataTable

        ' This column list is overwritten by the customise hook before the command is built, so
        ' the hook's list is the one that runs.
        Dim selectText As String = "SELECT PackedOnID, TippedOnID, StartDateTime, PackedOn, Units, SupplierModuleCode, Packs, Product, [Tipped On], SupplierDescription, ProductGroupCode, PaymentRunNumber FROM dbo.vw_InternalSalesReport"
        Dim orderByCondition As String = ""
        Dim groupByText As String = ""
        Dim where As String = CreateWhereFromArrayList(args)

        ' Called after the where text is generated, so the hook sees the final where and may
        ' change it; whatever it leaves in the four variables is what CreateCommand receives.
        GetInternalSalesReportDataSource_CustomizeSQL(selectText, where, orderByCondition, groupByText, args)


        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectText, where, orderByCondition, groupByText)
            Return ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Distinct values for the supplier deductions report come from vw_GrowerDeductionsSummary.
    ''' </summary>
    Public Shared Function GetSupplierDeductionsSummaryDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As Torvovia.Interfaces.Constants.addItemIndex = Torvovia.Interfaces.Constants.addItemIndex.none) As DataTable
        Dim sql = "SELECT [" & columnName.Replace("]", "]]") & "] FROM vw_GrowerDeductionsSummary GROUP BY [" & columnName.Replace("]", "]]") & "] ORDER BY [" & columnName.Replace("]", "]]") & "]"
        Dim data = sysArgs.DalvaVanProvider.ExecuteDataTable(sql)
        Dim dataType = data.Columns(columnName).DataType.Name
        Select Case dataType
            Case "String"
                Torvovia.Core.Data.AddItemToDataTable(data, addItem)
            Case Else
        End Select
        Return data
    End Function

    ''' <summary>
    ''' Forwards with Nothing as the transaction.
    ''' </summary>
    Public Shared Function GetSupplierDeductionsSummaryDataSource(ByVal sysArgs As ISystemArguments, args As SupplierDeductionsSummaryCriteriaArguments) As DataTable
        Return GetSupplierDeductionsSummaryDataSource(sysArgs, Nothing, args)
    End Function


End Class

#End Region
