' Builds the DataTables behind several pack-run, sales, in-transit, payment and packaging-charge
' reports by composing SELECT text over database views and then adjusting the rows in memory. Each
' public method follows the same path: it assembles select, order and group text, turns its
' criteria object into a WHERE fragment with CreateWhereFromArrayList, passes everything to
' CreateCommand, and fills a table with ExecuteDatatable inside a Using block. Registry flags and
' criteria options decide which views and columns the SQL uses, and which columns are removed or
' filled in afterwards. The detailed sales pivot methods copy the caller's filters into a new
' criteria object, turning payment pool and payment run filters into concrete id lists through the
' private helpers. They then append a product-tag EXISTS clause to the finished WHERE text, so
' that step must come after CreateWhereFromArrayList.
#Region "Option Statements"

Option Explicit On

#End Region 'Option Statements

#Region "Imports"

Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region 'Imports

Partial Public Class ReportDataFactory
    Implements IReportDataFactory


#Region "Methods"

#Region "Public Methods"

    ''' <summary>
    ''' Packrun summary pivot table report
    ''' </summary>
    ''' <param name="sysArgs">System arguments object</param>
    ''' <param name="transaction">current transaction</param>
    ''' <param name="args">report criteria args</param>
    ''' <returns>Datatable</returns>
    Public Shared Function GetPackrunSummaryPivotReportDataSource(sysArgs As ISystemArguments, _
                                                            transaction As DbTransaction, _
                                                            args As PackrunSummaryPivotReportCriteriaArguments) As DataTable

        ' Stays empty unless market requirements are on, so that setting alone decides whether the
        ' MarketHolds column is in the result.
        Dim r As String = ""
        If Registry.AppReg(sysArgs).UseMarketRequirements Then
            ' Correlated subquery on PackrunId: FOR XML PATH('') joins the excluded market codes
            ' for the current pack run, each prefixed by ", ". SUBSTRING from position 2 removes
            ' only the leading comma, so codes A and B give " A, B" with a leading space. A pack
            ' run with no excluded markets gets NULL.
            r = ", (SELECT SUBSTRING((SELECT ', ' + PEM.MarketCode FROM vw_PackrunExcludedMarkets AS PEM WHERE PEM.PackrunId = dbo.vw_PackrunSummaryPivotReport.PackrunId FOR XML PATH('')),2,200000)) AS [MarketHolds]"
        End If

        Dim supplierMarketer As String = ""
        If Registry.AppReg(sysArgs).MarketerBySupplier Then
            ' Starts with a comma so it can be spliced straight into the column list. It exposes
            ' the Marketer columns under Supplier-prefixed aliases.
            supplierMarketer = ", MarketerCode as SupplierMarketerCode, MarketerDescription as SupplierMarketerDescription"
        End If

        ' Both optional fragments are inserted mid-list, so each must begin with its own comma and
        ' end without one. Otherwise the concatenated column list stops being valid SQL.
        Dim selectString As String = "SELECT Packrun, PackrunCode, PackrunTypeDescription, StartDateTime, BatchCode, PlantingCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, PaymentRunNumber, PackrunChargeTypeDescription, ProductCode, ProductDescription, ProductSizeCode, ProductSizeDescription, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, GradeCode, GradeDescription, Marketable, IsRegrade, IsWaste, MMCount, HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, ProductGroupCode, ProductGroupDescription, Quantity, Weight, AccountingBranchCode, AccountingBranchDescription" & supplierMarketer & ", AccountingBranchDescription" & r & ", TippedQuantity, Inweight AS [Product In (kgs)], PickDays, TCEs, SeasonCode FROM dbo.vw_PackrunSummaryPivotReport"
        Dim orderBy As String = ""
        Dim groupBy As String = ""

        Dim where As String = CreateWhereFromArrayList(args)
        Dim dataTable As DataTable
        ' The command is disposed here, but the filled DataTable is kept in a variable outside the
        ' block and used afterwards.
        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectString, where, orderBy, groupBy)
            dataTable = ExecuteDatatable(sysArgs, transaction, cmd)
        End Using

        ' The week, month and season columns are added after the fill and computed per row in .NET
        ' from StartDateTime, not in the view. Every row therefore needs a StartDateTime that
        ' CDate can convert.
        dataTable.Columns.Add(New DataColumn("ISOWeek", GetType(Integer)))
        dataTable.Columns.Add(New DataColumn("Month", GetType(Integer)))
        dataTable.Columns.Add(New DataColumn("Season", GetType(Integer)))
        For Each dr As DataRow In dataTable.Rows
            dr("ISOWeek") = ISODate.ToISODate(CDate(dr("StartDateTime"))).Week
            dr("Month") = CDate(dr("StartDateTime")).Month
            ' Season is the calendar year of StartDateTime, not a season code; SeasonCode from the
            ' view is returned alongside it.
            dr("Season") = CDate(dr("StartDateTime")).Year
        Next

        Return dataTable

    End Function

    ''' <summary>
    ''' Product Packaging Charges Schedule
    ''' </summary>
    ''' <param name="sysArgs">System arguments object</param>
    ''' <param name="transaction">current transaction</param>
    ''' <param name="args">report criteria args</param>
    ''' <returns>Datatable</returns>
    Public Shared Function GetProductPackagingChargesScheduleDataSource(sysArgs As ISystemArguments, _
                                                            transaction As DbTransaction, _
                                                            args As ProductPackagingChargesScheduleCriteriaArguments) As DataTable

        Dim selectString As String = "SELECT ProductCode, ProductDescription, VarietyCode, VarietyDescription, GradeCode, GradeDescription, ProduceCode, ProduceDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, ProductSizeCode, ProductSizeDescription, ProductGroupCode, ProductGroupDescription, OrderVarietyCode, OrderVarietyDescription, PickingMethodCode, PickingMethodDescription, BrandCode, BrandDescription, OrderSizeCode, OrderSizeDescription, PalletTypeCode, PalletTypeDescription, PackagingMaterialSetCode, PackagingMaterialSetDescription, InwardsProduct, CreatedDateTime, UnitsPerPallet, Weight, HandlingUnitRate, PalletRate, SetRate, TotalKgRate, TotalUnitRate FROM dbo.vw_ProductPackagingChargesSchedule"
        Dim orderBy As String = ""
        Dim groupBy As String = ""

        Dim where As String = CreateWhereFromArrayList(args)
        ' The table is created, reformatted and returned inside the Using, so the command is
        ' disposed as the Return leaves the block.
        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectString, where, orderBy, groupBy)
            Dim dataTable As DataTable = ExecuteDatatable(sysArgs, transaction, cmd)
            For Each datarow As DataRow In dataTable.Rows
                ' Format produces a string with four decimals. Assigning it back converts it to
                ' the column's own type, which rounds the stored value: 1.23456 becomes "1.2346"
                ' and then 1.2346.
                datarow("SetRate") = Global.Microsoft.VisualBasic.Format(datarow("SetRate"), "0.0000")
            Next
            Return dataTable
        End Using

    End Function

    ''' <summary>
    ''' Gets the InwardsReceiptPackListingReport datasource
    ''' </summary>
    ''' <param name="sysArgs">system arguments</param>
    ''' <param name="transaction">current db transaction scope</param>
    ''' <returns>DataTable</returns>
    Public Shared Function GetInwardsReceiptPackListingReportDataSource(sysArgs As ISystemArguments, _
                                                                        transaction As DbTransaction, _
                                                                        args As InwardsReceiptPackListingReportCriteriaArguments, _
                                                                        ByVal summaryMode As Boolean, _
                                                                        ByVal showOriginals As Boolean) As DataTable
        Try


            ' Harvest columns are appended only when harvest events are used. The scale-rebate and
            ' identifier columns are considered only inside that branch, so neither can appear on
            ' its own.
            Dim harvestEvent As String = ""
            If Registry.AppReg(sysArgs, transaction).UseHarvestEvents Then
                harvestEvent = ", HarvestEventDate"
                If Registry.AppReg(sysArgs, transaction).UseScaleRebates Then
                    harvestEvent = harvestEvent & ", PickDateStart, PickDateEnd"
                End If
                If Registry.AppReg(sysArgs, transaction).UseHarvestEventIdentifier Then
                    harvestEvent = harvestEvent & ", HarvestEventCode"
                End If
            End If


            ' The bracketed names matter, because summary mode finds [Weight] and [PackNumber] by
            ' exact text and rewrites them into aggregates.
            Dim selectString As String = "SELECT  [InwardsReceiptNumber] " &
            ",[SourceFacility]        " &
            ",[DestinationFacility]   " &
            ",[SupplierCode]          " &
            ",[ReceiptedFacility]     " &
            ",[PackNumber]            " &
            ",[PalletNumber]          " &
            ",[PackStatus]            " &
            ",[Weight]                " &
            ",[DespatchNumber]        " &
            ",[PackrunNumber]         " &
            ",[OrderType]             " &
            ",[CustomerCode]          " &
            ",[FacilityDescription]   " &
            ",[ReceiptedDate]         " &
            ",[InwardsReceiptType]    " &
            ",[PalletType]            " &
            ",[InwardsProduct]        " &
            ",[ProduceCode]           " &
            ",[VarietyCode]           " &
            ",[HandlingUnitCode]      " &
            ",[BrandCode]             " &
            ",[ProductColourCode]     " &
            ",[PackTypeCode]          " &
            ",[ProductSizeCode]       " &
            ",[GradeCode]             " &
            ",[Product]               " &
            ",[SupplierModuleCode]    " &
            ",[CustomerDescription]   " &
            ",[DespatchDate]          " &
            ",[PONumber]              " &
            ",[CustomOrderNumber]     " &
            ",[ExternalLoadNumber]    " &
            ",[TransportCost]    " & harvestEvent &
            " FROM dbo.vw_InwardsReceiptPackListingReport"


            ' Left empty for the detail listing. Only summary mode fills groupBy, so each pack is
            ' returned as its own row otherwise.
            Dim orderBy As String = ""
            Dim groupBy As String = ""

            If summaryMode Then
                ' Replace swaps the bracketed column text for an aggregate. One row per group then
                ' carries the total weight and the pack count as Units, instead of one row per
                ' pack.
                selectString = selectString.Replace("[Weight]", "SUM([Weight]) AS Weight")
                selectString = selectString.Replace("[PackNumber]", "COUNT([PackNumber]) AS Units")

                ' Lists every selected column except the two aggregated ones, including the same
                ' harvestEvent suffix. Whenever a column is added to the select list above, it
                ' must also be added here, or summary mode produces an invalid GROUP BY.
                groupBy = " GROUP BY  [InwardsReceiptNumber] " &
                " ,[SourceFacility]        " &
                ",[DestinationFacility]   " &
                ",[SupplierCode]          " &
                ",[ReceiptedFacility]     " &
                ",[PalletNumber]          " &
                ",[PackStatus]            " &
                ",[DespatchNumber]        " &
                ",[PackrunNumber]         " &
                ",[OrderType]             " &
                ",[CustomerCode]          " &
                ",[FacilityDescription]   " &
                ",[ReceiptedDate]         " &
                ",[InwardsReceiptType]    " &
                ",[PalletType]            " &
                ",[InwardsProduct]        " &
                ",[ProduceCode]           " &
                ",[VarietyCode]           " &
                ",[HandlingUnitCode]      " &
                ",[BrandCode]             " &
                ",[ProductColourCode]     " &
                ",[PackTypeCode]          " &
                ",[ProductSizeCode]       " &
                ",[GradeCode]             " &
                ",[Product]               " &
                ",[SupplierModuleCode]    " &
                ",[CustomerDescription]   " &
                ",[PONumber]              " &
                ",[CustomOrderNumber]     " &
                ",[ExternalLoadNumber]    " &
                ",[DespatchDate]          " &
                ",[TransportCost]    " & harvestEvent
            End If

            Dim where As String = CreateWhereFromArrayList(args)
            ' The same view name is swapped in both the select and the WHERE text, because the
            ' WHERE fragment can qualify columns with the view name. The two must stay on the same
            ' view.
            If showOriginals Then
                selectString = selectString.Replace("vw_InwardsReceiptPackListingReport", "vw_InwardsReceiptPackListingReportOriginals")
                where = where.Replace("vw_InwardsReceiptPackListingReport", "vw_InwardsReceiptPackListingReportOriginals")
            End If

            Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectString, where, orderBy, groupBy)
                Return ExecuteDatatable(sysArgs, transaction, cmd)
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sales and deductions Pivot table report
    ''' </summary>
    ''' <param name="sysArgs">System arguments object</param>
    ''' <param name="transaction">current transaction</param>
    ''' <param name="args">report criteria args</param>
    ''' <returns>Datatable</returns>
    Public Shared Function GetDetailedSalesPivotReportDataSource(sysArgs As ISystemArguments,
                                                            transaction As DbTransaction,
                                                            args As DetailedSalesPivotReportCriteriaArguments) As DataTable

        ' IncludePackDetails picks the per-pack view or the summarised view. Every column of the
        ' chosen view is returned, so the columns differ between the two modes.
        Dim selectFrom As String = String.Format("SELECT 
             * FROM {0}",
             If(args.IncludePackDetails, "dbo.vw_DetailedSalesPivotReport", "dbo.vw_SummarisedSalesPivot")
                  )

        Dim orderBy As String = ""
        Dim groupBy As String = ""

        ' baseargs is the report args object and querryargs is the object that will be used for the actual sql 
        ' . If detail view is not checked then a summary view is used
        Dim queryArgs As New DetailedSalesPivotReportCriteriaArguments
        ' Filters are copied into queryArgs one by one instead of reusing args, so payment pool
        ' and payment run filters can be turned into id lists without changing the caller's
        ' criteria.
        For Each filterParameter As IFilterParameter In args.FilterParameters
            If args.IncludePackDetails Then
                Select Case filterParameter.FieldName
                    Case "PaymentPoolId"
                        ' Only in detail mode are the PaymentPoolId and PaymentRunId filters
                        ' withheld from the copy and expanded by the helpers. In summary mode they
                        ' pass through like any other filter.
                        DetailedSalesPivotSetPaymentPoolArgs(sysArgs, transaction, args, queryArgs, filterParameter.FieldValue)
                    Case "PaymentRunId"
                        DetailedSalesPivotSetPaymentRunId(sysArgs, transaction, queryArgs, filterParameter.FieldValue)
                    Case Else
                        queryArgs.FilterParameters.Add(filterParameter)
                End Select
            Else
                ' Points each filter at the summarised view, so the generated WHERE clause names
                ' the same view as the FROM clause chosen above.
                filterParameter.TableName = "vw_SummarisedSalesPivot"
                queryArgs.FilterParameters.Add(filterParameter)
            End If
        Next

        ' ViewName must be carried over because the tag clause built in the CustomizeSQL helper
        ' correlates ProductId against it.
        queryArgs.ViewName = args.ViewName

        ' IncludePackDetails is a report option that only chose the view above. It is removed so
        ' it does not turn into a column condition.
        queryArgs.RemoveFilter("IncludePackDetails")

        ' Tag settings are copied so that both the SQL customisation and the post-query tag
        ' columns below see the caller's choices.
        queryArgs.IncludeIdentifyingTags = args.IncludeIdentifyingTags
        queryArgs.ProductIdentifyingTagIds = args.ProductIdentifyingTagIds

        Dim where As String = CreateWhereFromArrayList(queryArgs)

        ' where is passed ByRef, and the helper may replace it with a version that has an extra
        ' EXISTS condition. It must therefore run before CreateCommand receives where.
        GetDetailedSalesPivotReportDataSource_CustomizeSQL(selectFrom, where, queryArgs, sysArgs)

        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, queryArgs, selectFrom, where, orderBy, groupBy)
            ' CommandTimeout is in seconds, so this query may run for up to ten minutes before the
            ' provider cancels it.
            cmd.CommandTimeout = 600
            Dim datatable As DataTable = ExecuteDatatable(sysArgs, transaction, cmd)
            ' Passes ActualTotalKgs as the weight column name and TransportCost as the target
            ' column name.
            AddTransportCosts(sysArgs, transaction, datatable, "ActualTotalKgs", "TransportCost")
            ' Each removal is guarded by Contains because the detailed and summarised views need
            ' not share these columns. DataColumnCollection.Remove by name throws when the column
            ' is absent.
            If Not Registry.AppReg(sysArgs, transaction).UseFairTrade Then
                If datatable.Columns.Contains("FairTrade") Then
                    datatable.Columns.Remove("FairTrade")
                End If
                If datatable.Columns.Contains("FairTradeRatePerPack") Then
                    datatable.Columns.Remove("FairTradeRatePerPack")
                End If
                If datatable.Columns.Contains("FairTradeQuantity") Then
                    datatable.Columns.Remove("FairTradeQuantity")
                End If
            End If

            If args.IncludeIdentifyingTags Then
                ' AddTagsToDataTable returns a table that replaces the local reference, so all
                ' later column removals act on the returned table.
                datatable = IdentifyingTag.AddTagsToDataTable(sysArgs, TagType.TagTypeIndex.ProductTag, datatable, "ProductId", transaction, "Product Tags")
            End If

            If Not Registry.AppReg(sysArgs, transaction).EnableFacilityOnOrderLine Then
                If datatable.Columns.Contains("OrderlineFacilityCode") Then
                    datatable.Columns.Remove("OrderlineFacilityCode")
                End If
                If datatable.Columns.Contains("OrderlineFacilityDescription") Then
                    datatable.Columns.Remove("OrderlineFacilityDescription")
                End If
            End If

            Return datatable
        End Using

    End Function

    ''' <summary>
    ''' Export variant of the detailed sales pivot. It always reads the per-pack view and groups
    ''' rows so that Quantity and Revenue are summed across packs sharing the listed descriptive
    ''' values.
    ''' </summary>
    Public Shared Function GetDetailedSalesPivotReportDataSourceForExport(sysArgs As ISystemArguments,
                                                            transaction As DbTransaction,
                                                            args As DetailedSalesPivotReportCriteriaArguments) As DataTable

        ' DespatchDate is converted with SQL Server style 103, giving day/month/year text. Priced
        ' and AccountPaid are cast to BIT and shown as Y or N, so any non-zero value reads as Y.
        Dim selectFrom As String = "SELECT CustomerDescription " &
            ",CONVERT(varchar(max),DespatchDate, 103) AS DespatchDate" &
            ",UnitPrice" &
            ",IndicativePricePerUnit" &
            ",CASE WHEN CAST(Priced AS BIT) = 0 THEN 'N' ELSE 'Y' END AS Priced" &
            ",GradeDescription " &
            ",PONumber " &
            ",ProductDescription " &
            ",SUM(Quantity) AS Quantity " &
            ",SUM(Revenue) AS Revenue " &
            ",SupplierDescription " &
            ",SupplierModuleCode " &
            ",VarietyDescription " &
            ",[Order Supplier Module] " &
            ",CASE WHEN CAST(AccountPaid AS BIT) = 0 THEN 'N' ELSE 'Y' END AS Paid FROM dbo.vw_DetailedSalesPivotReport"

        Dim orderBy As String = ""
        ' Groups on the raw DespatchDate, Priced and AccountPaid columns, not on their converted
        ' output aliases.
        Dim groupBy As String = "GROUP BY CustomerDescription, DespatchDate, UnitPrice, IndicativePricePerUnit, GradeDescription, PONumber, ProductDescription, SupplierDescription, SupplierModuleCode, VarietyDescription, [Order Supplier Module], Priced, AccountPaid"

        ' baseargs is the report args object and querryargs is the object that will be used for the actual sql 
        ' . If detail view is not checked then a summary view is used
        Dim queryArgs As New DetailedSalesPivotReportCriteriaArguments
        ' Unlike the pivot method, this loop always expands payment pool and payment run filters,
        ' because the export always uses the detailed view.
        For Each filterParameter As IFilterParameter In args.FilterParameters
            Select Case filterParameter.FieldName
                Case "PaymentPoolId"
                    DetailedSalesPivotSetPaymentPoolArgs(sysArgs, transaction, args, queryArgs, filterParameter.FieldValue)
                Case "PaymentRunId"
                    DetailedSalesPivotSetPaymentRunId(sysArgs, transaction, queryArgs, filterParameter.FieldValue)
                Case Else
                    queryArgs.FilterParameters.Add(filterParameter)
            End Select
        Next

        Dim where As String = CreateWhereFromArrayList(queryArgs)

        GetDetailedSalesPivotReportDataSource_CustomizeSQL(selectFrom, where, queryArgs, sysArgs)

        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, queryArgs, selectFrom, where, orderBy, groupBy)
            Dim datatable As DataTable = ExecuteDatatable(sysArgs, transaction, cmd)
            AddTransportCosts(sysArgs, transaction, datatable, "ActualTotalKgs", "TransportCost")
            Return datatable
        End Using

    End Function

    ''' <summary>
    ''' Only where is changed. With ProductIdentifyingTagIds 3 and 7 and ViewName vw_X, the text
    ''' gains "IN (3,7) AND p.ProductId = vw_X.ProductId" inside an EXISTS. A product then qualifies
    ''' if it carries at least one of the chosen tags. args must actually be a
    ''' DetailedSalesPivotReportCriteriaArguments, or the CType fails.
    ''' </summary>
    Private Shared Sub GetDetailedSalesPivotReportDataSource_CustomizeSQL(ByRef selectText As String, ByRef where As String, ByVal args As IFilterArguments, ByVal sysArgs As ISystemArguments)

        With CType(args, DetailedSalesPivotReportCriteriaArguments)

            ' With no tag ids the WHERE text is left exactly as CreateWhereFromArrayList built it.
            If .ProductIdentifyingTagIds.Count > 0 Then

                Dim ids As List(Of Object) = .ProductIdentifyingTagIds

                ' An empty where gets its own " WHERE " keyword. A non-empty one, which already
                ' contains WHERE, is joined with " AND ". Each id goes through CLng, so only whole
                ' numbers are placed in the IN list.
                where = String.Format("
                {0}(EXISTS
                    (
                        SELECT IdentifyingTag.IdentifyingTagId
                        FROM IdentifyingTag
                        INNER JOIN ProductToIdentifyingTag ON ProductToIdentifyingTag.IdentifyingTagId = IdentifyingTag.IdentifyingTagId
                        INNER JOIN Product p ON p.ProductId = ProductToIdentifyingTag.ProductId
                        WHERE IdentifyingTag.IdentifyingTagId IN ({1}) AND p.ProductId = {2}.ProductId
                    )
                )
            ", If(where.Length > 0, String.Format("{0} AND ", where), " WHERE "),
               String.Join(",", ids.Select(Function(id) CLng(id))),
               .ViewName)

            End If

        End With

    End Sub

    ''' <summary>
    ''' Process the payment run ids.
    ''' </summary> 
    ''' <param name="sysArgs">system arguments object</param>
    ''' <param name="tran">database transaction if any</param>
    ''' <param name="queryArgs">The report parameters</param>
    ''' <param name="paymentRunIds">paymentRunIds</param>
    Private Shared Sub DetailedSalesPivotSetPaymentRunId(sysArgs As ISystemArguments,
                                                     tran As DbTransaction,
                                                     queryArgs As DetailedSalesPivotReportCriteriaArguments,
                                                     paymentRunIds As Object)
        ' The registry setting decides which property receives the ids, so the same payment run
        ' selection filters either inward-based or pack-run-based payment runs. The value must be
        ' a List(Of Object) for the CType to succeed.
        If Registry.AppReg(sysArgs, tran).PaymentRunFromInwards Then
            queryArgs.PaymentRunIds = CType(paymentRunIds, List(Of Object))
        Else
            queryArgs.PackrunPaymentRunIds = CType(paymentRunIds, List(Of Object))
        End If
    End Sub

    ''' <summary>
    ''' Setup the filter object for payment pool
    ''' </summary>
    ''' <param name="sysArgs">system arguments object</param>
    ''' <param name="tran">database transaction if any</param>
    ''' <param name="baseArgs">The report parameters</param>
    ''' <param name="queryArgs">The parameters for data query</param>
    ''' <param name="ids">The payment run id as an int (for single run) or a list (for multiple PR in PP) </param>
    Private Shared Sub DetailedSalesPivotSetPaymentPoolArgs(sysArgs As ISystemArguments,
                                                            tran As DbTransaction,
                                                            baseArgs As DetailedSalesPivotReportCriteriaArguments,
                                                            queryArgs As DetailedSalesPivotReportCriteriaArguments,
                                                            ids As Object)

        ' Accepts either a single id or a list. For a list only the first payment pool id is used,
        ' and any others are ignored.
        Dim paymentPoolId As Integer
        If TypeOf ids Is IList Then
            ' Select the first PP id if more than one
            paymentPoolId = CType(CType(ids, Global.System.Collections.IList).Item(0), Integer)
        Else
            paymentPoolId = CType(ids, Integer)
        End If

        Dim paymentPool As New PaymentPool(sysArgs, tran)
        Dim res As IMethodResult = paymentPool.OpenRecord(paymentPoolId)
        ' If the pool cannot be opened, nothing is written to queryArgs. The PaymentPoolId filter
        ' has already been withheld from the copy, so in that case the report runs without any
        ' pool restriction.
        If res.Result = IMethodResult.MethodResultStatus.Successful Then
            ' Pool attributes fill a dimension only when the caller selected nothing for it in
            ' baseArgs. An explicit selection by the caller therefore takes precedence over the
            ' pool's own lists.
            If baseArgs.BrandIds.Count = 0 Then
                queryArgs.BrandIds = New PaymentPoolBrand(sysArgs, tran).GetAttributeIds(paymentPoolId)
            End If

            If baseArgs.CustomerIds.Count = 0 Then
                queryArgs.CustomerIds = New PaymentPoolCustomer(sysArgs, tran).GetAttributeIds(paymentPoolId)
            End If

            If baseArgs.GradeIds.Count = 0 Then
                queryArgs.GradeIds = New PaymentPoolGrade(sysArgs, tran).GetAttributeIds(paymentPoolId)
            End If

            If baseArgs.GrowingRegionIds.Count = 0 Then
                queryArgs.GrowingRegionIds = New PaymentPoolGrowingRegion(sysArgs, tran).GetAttributeIds(paymentPoolId)
            End If

            If baseArgs.SupplierIds.Count = 0 Then
                queryArgs.SupplierIds = New PaymentPoolSupplier(sysArgs, tran).GetAttributeIds(paymentPoolId)
            End If

            If baseArgs.VarietyIds.Count = 0 Then
                queryArgs.VarietyIds = New PaymentPoolVariety(sysArgs, tran).GetAttributeIds(paymentPoolId)
            End If

            'setup date ranges based on submission field logic
            If paymentPool.GatherSubmissionByDateRange Then
                If Not baseArgs.HasPackDateSet Then
                    queryArgs.SetPackDateDateRange(paymentPool.PaymentRun.StartDate, paymentPool.PaymentRun.EndDate)
                End If
            Else
                If baseArgs.PaymentRunIds.Count = 0 Then
                    ' The one-element List(Of Object) matches the CType in
                    ' DetailedSalesPivotSetPaymentRunId. Going through that helper means the
                    ' registry setting still decides which payment run property is set.
                    DetailedSalesPivotSetPaymentRunId(sysArgs, tran, queryArgs, New Object() {paymentPool.PaymentRunId}.ToList())
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' InTransit report
    ''' </summary>
    ''' <param name="sysArgs">System arguments object</param>
    ''' <param name="transaction">current transaction</param>
    ''' <param name="args">report criteria args</param>
    ''' <returns>Datatable</returns>
    Public Shared Function GetInTransitReportDataSource(sysArgs As ISystemArguments,
                                                    transaction As DbTransaction,
                                                    args As InTransitReportCriteriaArguments) As DataTable

        ' Reads the in-transit view with a fixed column list; the WHERE text comes from the
        ' criteria only.
        Dim selectString As String = "SELECT DespatchRef, OrderNumber, PONumber, VersionNo, CustomerDescription, CustomerCode, DespatchStatusDescription, ConsignmentNo, Truck, Driver, CareOf, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, POBOX, Packs, ProductCode, ProductDescription, FruitPerPack, Weight, ProduceCode, ProduceDescription, Size, EstimatedArrivalDate, Price, TransportCost, PackDate, ProductGroupCode, ProductGroupDescription, PalletSpaces, VarietyCode, VarietyDescription, GradeCode, GradeDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, LabelProductText, CurrencyCode, ExchangeRate, PriceDefaultCurrency, CustomOrderNumber, DespatchID, DestinationFacilityCode, DestinationFacilityDescription, SourceFacilityCode, SourceFacilityDescription, PalletNumber FROM vw_InTransitReport"
        Dim orderBy As String = ""
        Dim groupBy As String = ""

        Dim where As String = CreateWhereFromArrayList(args)
        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectString, where, orderBy, groupBy)
            Dim datatable As DataTable = ExecuteDatatable(sysArgs, transaction, cmd)

            ' Weight is passed as the weight column name here, unlike the sales pivot, which
            ' passes ActualTotalKgs.
            AddTransportCosts(sysArgs, transaction, datatable, "Weight", "TransportCost")

            Return datatable
        End Using

    End Function


    ''' <summary>
    ''' Gets the report datasource for the Module Product Breakdown report and returns it.
    ''' </summary>
    ''' <param name="sysArgs">system arguments</param>
    ''' <param name="transaction">the database transaction</param>
    ''' <param name="args">The report filter arguments</param>
    ''' <returns>DataTable</returns>
    Public Shared Function GetModuleProductBreakdownDataSource(sysArgs As ISystemArguments, _
                                                                    transaction As DbTransaction, _
                                                                    args As ModuleProductBreakdownCriteriaArguments) As DataTable

        Dim selectString As String = "SELECT PaymentRunNumber, InvoiceDate, SupplierCode, SupplierModuleCode, ProduceCode, VarietyCode, VarietyDescription, ProductGroupCode, ProductGroupDescription, ProductCode, ProductDescription, Quantity, Weight, Income, Deductions, TotalPayment, SupplierDescription, GradeCode, GradeDescription, DeductionsInclGst, TotalPaymentInclGst, SupplierMarketerCode, SupplierMarketerDescription, ProductSizeCode, ProductSizeDescription FROM dbo.vw_ProductModuleTotalPayment"
        Dim orderBy As String = ""
        Dim groupBy As String = ""
        Dim where As String = CreateWhereFromArrayList(args)

        ' Keeps whatever table the query returns, so the GST loop below always works on the query
        ' result.
        Dim result As New DataTable
        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectString, where, orderBy, groupBy)

            result = ExecuteDatatable(sysArgs, transaction, cmd)

        End Using

        ' Opens one Supplier record per row by SupplierCode, costing a lookup for every row. Rows
        ' whose supplier cannot be opened keep the TotalPaymentInclGst value the view returned.
        If result.Rows.Count > 0 Then
            For Each dataRow As DataRow In result.Rows
                Dim mySupplier As New Supplier(sysArgs)
                If mySupplier.OpenRecordBySupplierCode(CStr(dataRow("SupplierCode"))).Result = IMethodResult.MethodResultStatus.Successful Then
                    ' The amount is scaled only when the invoice-wide setting is on and the
                    ' supplier is flagged applicable. In every other case TotalPaymentInclGst is
                    ' simply set equal to TotalPayment.
                    If Registry.AppReg(sysArgs).ApplyGstToEntireInvoice Then
                        If mySupplier.Entity.GstApplicable Then
                            ' The decimal is multiplied by 1.15, so a TotalPayment of 200 becomes
                            ' 230.
                            dataRow("TotalPaymentInclGst") = CDec(dataRow("TotalPayment")) * 1.15
                        Else
                            dataRow("TotalPaymentInclGst") = CDec(dataRow("TotalPayment"))
                        End If
                    Else
                        dataRow("TotalPaymentInclGst") = CDec(dataRow("TotalPayment"))
                    End If
                End If
                mySupplier = Nothing
            Next
        End If

        Return result


    End Function

    ''' <summary>
    ''' Pack Through Put Breakdown Report
    ''' </summary>
    ''' <param name="sysArgs">system arguments object</param>
    ''' <param name="args">Report args </param>
    ''' <returns>datatable</returns>
    Public Shared Function GetPackrunThroughputComponentsPivotDataSource(sysArgs As ISystemArguments,
                                                                         transaction As DbTransaction,
                                                                         args As PackrunThroughputComponentsPivotCriteriaArguments) As DataTable

        ' ShowActualInvoicedAmounts switches to the invoice view. That view name starts with the
        ' name of the default view, which the WHERE rewrite below relies on.
        Dim viewname As String = "vw_PackrunThroughputComponents"
        If args.ShowActualInvoicedAmounts Then
            viewname = "vw_PackrunThroughputComponentsInvoice"
        End If

        Dim selectString As String = "SELECT PackrunCode, StartDateTime, PackrunChargeTypeDescription, ThroughputTypeCode, ThroughputTypeDescription, ThroughputComponentCode, ThroughputComponentDescription, ProductCode, ProductDescription, ProduceDescription, VarietyCode, VarietyDescription, GradeCode, GradeDescription, Quantity, Rate, Total FROM " & viewname
        Dim orderBy As String = ""
        Dim groupBy As String = ""

        Dim where As String = CreateWhereFromArrayList(args)
        ' The WHERE fragment is generated against the default view name, so it is rewritten to the
        ' chosen view. When the default view is chosen, the Replace leaves the text as it was.
        where = where.Replace("vw_PackrunThroughputComponents", viewname)

        Dim result As DataTable
        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectString, where, orderBy, groupBy)
            result = ExecuteDatatable(sysArgs, transaction, cmd)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Pack Period Summary Report
    ''' </summary>
    ''' <param name="sysArgs">system arguments object</param>
    ''' <param name="args">Report args </param>
    ''' <returns>datatable</returns>
    Public Shared Function GetPackPeriodSummayDataSource(sysArgs As ISystemArguments,
                                                         transaction As DbTransaction,
                                                         args As PackPeriodSummayCriteriaArguments) As DataTable

        ' Returns one row per record in the pack period summary view, with the columns listed
        ' here.
        Dim selectString As String = "SELECT PackrunId, SupplierCode, SupplierDescription, TippedBins, TippedWeight, StartDateTime, Trays, GradeId, ProductSizeCode, ProductSizeDescription, MMCount, AverageSize, ExportTrays, ExportTraysPerBin, ExportPackPercentage, HarvestDate, PackrunCode, SeasonCode FROM dbo.vw_PackPeriodSummary"
        ' Sorted by supplier and then by start time, so each supplier's pack runs appear together
        ' in chronological order.
        Dim orderBy As String = " ORDER BY SupplierCode, StartDateTime"
        Dim groupBy As String = ""

        Dim where As String = CreateWhereFromArrayList(args)

        Dim result As DataTable
        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, selectString, where, orderBy, groupBy)
            result = ExecuteDatatable(sysArgs, transaction, cmd)

        End Using

        Return result
    End Function

#End Region 'Public Methods

#End Region 'Methods

End Class 'ReportDataFactory
