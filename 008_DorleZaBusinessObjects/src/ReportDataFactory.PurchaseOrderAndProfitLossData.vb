' Builds the DataTables behind the purchase order pivot, order reconciliation and profit and loss
' reports, and lists the saved criteria layouts for a report. Each report method turns its
' criteria arguments into a where clause with CreateWhereFromArrayList. It runs that clause
' through CreateCommand and ExecuteDataTable on the caller's transaction, then reshapes the result
' in memory. Registry.AppReg settings decide which view is queried, which columns are selected and
' which columns are dropped afterwards. When a view is swapped, its name is replaced in both the
' SQL and the where text. The reconciliation method rewrites and prunes the filter parameters of
' the arguments it receives, and callers see those changes after it returns.
Imports System.Data.Common

Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region " Communication "

    ''' <summary>
    ''' Fills a transport cost column with each row's weight times the per-kilogram cost of the
    ''' row's despatch. Nothing happens unless both the weight column and a despatch id column
    ''' exist. The cost column is created as Decimal when it is absent. DataTable column lookups
    ''' ignore case here, so DespatchId and DespatchID name the same column. Rows whose despatch has
    ''' no cost row keep their existing value.
    ''' </summary>
    Private Shared Sub AddTransportCosts(sysArgs As ISystemArguments, trans As DbTransaction, reportData As DataTable, Optional weightColumnName As String = "Weight", Optional transportCostColumnName As String = "TransportCost")
        If reportData.Columns.Contains(weightColumnName) AndAlso reportData.Columns.Contains("DespatchId") Then
            If Not reportData.Columns.Contains(transportCostColumnName) Then
                reportData.Columns.Add(transportCostColumnName, GetType(Decimal))
            End If

            ' CInt fails on a DBNull despatch id, so every row must carry one before the costs are
            ' fetched, once per distinct despatch.
            Dim despatchIdList = (From x In reportData Select CInt(x("DespatchID"))).Distinct().ToList()
            Dim ds = (New DorleZa.BusinessObjects.Despatch(sysArgs, trans)).GetTransportCostPerKgByDispatch(despatchIdList)

            If ds.Rows.Count > 0 Then
                For Each grp In reportData.AsEnumerable().GroupBy(Function(row) NzInt(row, "DespatchID"))
                    ' Rows.Find looks up by primary key, so the returned cost table must have its
                    ' key on the despatch id; Find throws MissingPrimaryKeyException otherwise.
                    Dim costRow = ds.Rows.Find(grp.Key)

                    If costRow IsNot Nothing Then
                        For Each row In grp
                            ' For example, a row weighing 12.5 on a despatch costing 0.40 per kg
                            ' gets a transport cost of 5.00.
                            row(transportCostColumnName) = NzDec(row, weightColumnName) * NzDec(costRow, "CostPerKg")
                        Next
                    End If
                Next
            End If
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Returns every column of the purchase order pivot view for the given criteria, with GST
    ''' totals recalculated in memory when a GST mode is active.
    ''' </summary>
    Public Shared Function GetPurchaseOrderPivotReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As PurchaseOrderPivotReportCriteriaArguments) As DataTable

        Dim sql As String = "SELECT  *  FROM dbo.vw_PurchaseOrderPivotReport"
        Dim orderBy As String = ""
        Dim groupBy As String = ""
        Dim where As String = CreateWhereFromArrayList(args)


        ' The SQL and the where text are both rewritten, so the filter refers to the same payment
        ' group view as the FROM clause.
        If (Registry.AppReg(sysArgs).UsePurchaseOrderGroups) Then
            sql = sql.Replace("dbo.vw_PurchaseOrderPivotReport", "dbo.vw_PurchaseOrderPaymentGroupPivotReport")
            where = where.Replace("vw_PurchaseOrderPivotReport", "vw_PurchaseOrderPaymentGroupPivotReport")
        End If

        Dim data As DataTable

        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, sql, where, orderBy, groupBy)
            data = ExecuteDataTable(sysArgs, transaction, cmd)
        End Using

        If data.Rows.Count > 0 Then
            ' GST figures are recalculated only when a GST mode is active; otherwise the rows keep
            ' the values the view returned. The mode is read with Nothing in place of the
            ' transaction.
            If (GSTModeHelper.GetGstMode(sysArgs, Nothing) <> GSTModeHelper.GSTMode.None) Then
                For Each row In data.Rows
                    Dim gstTotal = 0D

                    ' The raw column value is used as a condition, so a DBNull in GSTApplicable
                    ' raises a conversion error.
                    If row("GSTApplicable") Then
                        ' The rate is looked up for the receipted date and treated as a
                        ' percentage. For example, 200.00 ex GST at rate 15 gives a Gst of 30.0000
                        ' and an incl GST total of 230.0000.
                        Dim rate = GSTRate.GetGSTRate(row("Receipted Date"), sysArgs)

                        If rate > 0D Then
                            gstTotal = CDec(row("Total (ex GST)")) * (rate / 100D)
                        End If
                        row("Gst") = Format(gstTotal, "#.0000")
                    End If

                    ' This runs for every row. Rows that are not GST-applicable keep gstTotal at
                    ' 0, so their incl GST equals ex GST. Both totals are written through Format
                    ' with four decimal places.
                    row("Total (incl GST)") = Format(CDec(row("Total (ex GST)")) + gstTotal, "#.0000")
                    row("Total (ex GST)") = Format(row("Total (ex GST)"), "#.0000")
                Next
            End If
        End If

        ' When sundry costs are off, both cost group columns are dropped. Columns.Remove throws if
        ' the view does not return them.
        If Not Registry.AppReg(sysArgs).AllowSundryCosts Then
            data.Columns.Remove("OperationalCostGroupCode")
            data.Columns.Remove("OperationalCostGroupDescription")
        End If

        Return data
    End Function


    ''' <summary>
    ''' Produces one row per product and facility, holding the in-store figures from the
    ''' reconciliation view. It then overlays ordered quantities and kgs summed from the order data.
    ''' It appends rows for ordered products that have no matching pivot row, and fills a
    ''' comma-separated list of the order numbers behind each row.
    ''' </summary>
    Public Shared Function GetOrderReconciliationDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As OrderReconciliationCriteriaArguments) As DataTable

        Dim sql As String = "SELECT PackedOnDate, HarvestDate, SpecWeight, OrderedQuantity, OrderedKgs, InstoreQuantity, InstoreKgs, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, ProductId, ProductCode, ProductDescription, PackTypeCode, PackTypeDescription, ProductSizeCode, ProductSizeDescription, ProductColourCode, ProductColourDescription, VarietyCode, VarietyDescription, PickingMethodCode, PickingMethodDescription, ProduceCode, ProduceDescription, BrandCode, BrandDescription, FacilityId, FacilityCode, FacilityDescription, OrderSupplierModule FROM dbo.vw_OrderReconciliation"
        Dim orderBy As String = ""
        Dim groupBy As String = ""
        Dim where As String
        Dim data As DataTable


        ' The where text is built after this renaming, so it filters on the selected view.
        For Each member As Torvovia.Core.FilterParameter In args.FilterParameters

            ' Filters aimed at the order data view are retargeted to the reconciliation view,
            ' whose facility column is FacilityId rather than SourceFacilityId.
            If member.TableName = "vw_OrderReconciliationOrderData" Then
                member.TableName = "vw_OrderReconciliation"
                If member.FieldName = "SourceFacilityId" Then member.FieldName = "FacilityId"
            End If

        Next

        where = CreateWhereFromArrayList(args)

        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, sql, where, orderBy, groupBy)

            Dim pivotDs = ExecuteDataTable(sysArgs, transaction, cmd)

            ' OrderNumbers defaults to an empty string, so pivot rows with no order data stay
            ' blank rather than null.
            Dim orderDetailColumn As New DataColumn("OrderNumbers", GetType(String))
            orderDetailColumn.DefaultValue = ""

            pivotDs.Columns.Add(orderDetailColumn)

            ' The loop walks backwards because RemoveAt shifts later items. Every filter is
            ' pointed back at the order data view, and FacilityId filters become SourceFacilityId.
            ' Harvest and packed-on date filters are removed, so ordered quantities are not
            ' limited by those dates. These changes persist on the caller's args.
            For i = args.FilterParameters.Count - 1 To 0 Step -1

                args.FilterParameters(i).TableName = "vw_OrderReconciliationOrderData"

                If args.FilterParameters(i).FieldName = "FacilityId" Then
                    args.FilterParameters(i).FieldName = "SourceFacilityId"
                End If

                If args.FilterParameters(i).FieldName = "HarvestDate" OrElse args.FilterParameters(i).FieldName = "PackedOnDate" Then
                    args.FilterParameters.RemoveAt(i)
                End If

            Next
            ' Only the remaining filter parameters are carried into a fresh FilterArguments for
            ' the order data query.
            Dim orderDetailArgs As New FilterArguments
            For Each member As Torvovia.Core.FilterParameter In args.FilterParameters
                orderDetailArgs.FilterParameters.Add(member)
            Next

            Dim orderDetailDt = (New vw_OrderReconciliationOrderData(sysArgs, transaction)).ListAsDataTable(orderDetailArgs)

            ' The anonymous type with Key fields makes rows with equal product and source facility
            ' values fall into one group.
            For Each grp In orderDetailDt.AsEnumerable().GroupBy(Function(x) New With {Key .ProductId = x("ProductId"), Key .FacilityId = x("SourceFacilityId")})

                Dim pivotRecordFound As Boolean = False

                ' This is a linear search that stops at the first matching pivot row. The group's
                ' sums replace the ordered figures from the view; for example, orders of 10 and 5
                ' for the same product and facility set OrderedQuantity to 15.
                For Each row As DataRow In pivotDs.Rows
                    If grp(0)("ProductId") = row("ProductId") AndAlso grp(0)("SourceFacilityId") = row("FacilityId") Then
                        pivotRecordFound = True
                        row("OrderedQuantity") = grp.Sum(Function(y) CDec(y("OrderedQuantity")))
                        row("OrderedKgs") = grp.Sum(Function(y) CDec(y("OrderedKgs")))
                        Exit For
                    End If
                Next

                ' A group with no pivot row gets a new row. Its dates are set to EmptyDateValue
                ' and its in-store figures to zero, and its descriptive fields are copied from the
                ' group's first order row.
                If Not pivotRecordFound Then
                    Dim dr = pivotDs.NewRow
                    dr("PackedOnDate") = EmptyDateValue
                    dr("HarvestDate") = EmptyDateValue
                    dr("SpecWeight") = grp(0)("Weight")
                    dr("OrderedQuantity") = grp.Sum(Function(y) CDec(y("OrderedQuantity")))
                    dr("OrderedKgs") = grp.Sum(Function(y) CDec(y("OrderedKgs")))
                    dr("InstoreQuantity") = 0.0
                    dr("InstoreKgs") = 0.0
                    dr("GradeCode") = grp(0)("GradeCode")
                    dr("GradeDescription") = grp(0)("GradeDescription")
                    dr("HandlingUnitCode") = grp(0)("HandlingUnitCode")
                    dr("HandlingUnitDescription") = grp(0)("HandlingUnitDescription")
                    dr("ProductCode") = grp(0)("ProductCode")
                    dr("ProductDescription") = grp(0)("ProductDescription")
                    dr("PackTypeCode") = grp(0)("PackTypeCode")
                    dr("PackTypeDescription") = grp(0)("PackTypeDescription")
                    dr("ProductSizeCode") = grp(0)("ProductSizeCode")
                    dr("ProductSizeDescription") = grp(0)("ProductSizeDescription")
                    dr("ProductColourCode") = grp(0)("ProductColourCode")
                    dr("ProductColourDescription") = grp(0)("ProductColourDescription")
                    dr("VarietyCode") = grp(0)("VarietyCode")
                    dr("VarietyDescription") = grp(0)("VarietyDescription")
                    dr("PickingMethodCode") = grp(0)("PickingMethodCode")
                    dr("PickingMethodDescription") = grp(0)("PickingMethodDescription")
                    dr("ProduceCode") = grp(0)("ProduceCode")
                    dr("ProduceDescription") = grp(0)("ProduceDescription")
                    dr("BrandCode") = grp(0)("BrandCode")
                    dr("BrandDescription") = grp(0)("BrandDescription")
                    dr("FacilityCode") = grp(0)("FacilityCode")
                    dr("FacilityDescription") = grp(0)("FacilityDescription")
                    dr("FacilityId") = grp(0)("SourceFacilityId")
                    dr("ProductId") = grp(0)("ProductId")
                    dr("OrderSupplierModule") = grp(0)("OrderSupplierModule")
                    pivotDs.Rows.Add(dr)
                End If

                ' Builds the distinct order numbers in first-seen order; for example, orders A, B,
                ' A give "A, B".
                Dim orderNumbers = ""

                Dim uniqueOrderNumbers As New List(Of String)

                For Each row In grp
                    If Not uniqueOrderNumbers.Contains(CStr(row("OrderNumber"))) Then
                        If orderNumbers <> "" Then
                            orderNumbers &= ", "
                        End If
                        orderNumbers &= CStr(row("OrderNumber"))
                        uniqueOrderNumbers.Add(CStr(row("OrderNumber")))
                    End If
                Next

                ' Unlike the search above, this loop scans every pivot row, so every row that
                ' matches the product and facility receives the list.
                For Each pivotRow As DataRow In pivotDs.Rows
                    If grp(0)("ProductId") = pivotRow("ProductId") AndAlso grp(0)("SourceFacilityId") = pivotRow("FacilityId") Then
                        pivotRow("OrderNumbers") = orderNumbers
                    End If
                Next

            Next
            data = pivotDs
        End Using

        Return data
    End Function

    ''' <summary>
    ''' Selects a fixed column list from the profit and loss view. When the V2 setting is on, it
    ''' adds the cost breakdown columns and queries the V2 view. It adds the receipt pick type
    ''' columns when pick type is recorded on receipt.
    ''' </summary>
    Public Shared Function GetProfitAndLossReportDataSource(sysArgs As ISystemArguments, transaction As DbTransaction, args As ProfitAndLossReportCriteriaArguments) As DataTable
        Dim useV2 As Boolean = Registry.AppReg(sysArgs).UseProfitAndLossReportV2
        Dim profitAndLossV2Columns As String = If(useV2, "
            ,[Despatched Weight], [Returned Weight], [Despatched Quantity], [Returned Quantity], [Purchase Order Cost],[Packrun Cost],[Despatch Cost],[Credit Cost],[Payment Account Cost], [Default Packing Cost], 
            [Product Group Code], [Product Group Description], [Handling Unit Type Code], [Handling Unit Type Description], [Default Sales Price], [Debited Quantity], [Debit Cost], [Total Debit], [Type]
            ", String.Empty)
        Dim sePlantingLocationField As String = String.Empty
        If Registry.AppReg(sysArgs).PickTypeOnReceipt Then
            sePlantingLocationField = ", ReceiptPickTypeCode
                                            ,ReceiptPickTypeDescription"
        End If
        Dim sql As String = "SELECT [Receipt Number], [Receipted Date], [Receipt Facility Code], [Receipt Facility Description], [Supplier Code], [Supplier Description], [Despatch Ref], [Despatch Date], [Order Number], [PO Number], [Order Date], [Customer Code], [Customer Description], [Received Product Code], [Received Product Description], [Received Produce Code], [Received Produce Description], [Received Variety Code], [Received Variety Description], [Product Code], [Product Description], [Produce Code], [Produce Description], [Variety Code], [Variety Description], [Grade Code], [Grade Description], [Handling Unit Code], [Handling Unit Description], [Product Size Code], [Product Size Description], [Pack Type Code], [Pack Type Description], Quantity, Weight" &
            profitAndLossV2Columns &
            ", [Total Cost], [Despatch Facility Code], [Despatch Facility Description], [Transport Cost], [Total Sale], [Profit], [Total Credit], OrderID, DespatchID, [Required Date], [Received Quantity], [FreightChargeCode], [FreightChargeDescription], [SeasonId], [SeasonCode], [SupplierModuleCode], [SupplierModuleDescription], [PlantingCode]" & sePlantingLocationField &
            " FROM dbo.vw_ProfitAndLossPivotReport"
        Dim ds As New DataTable
        Dim orderBy As String = ""
        Dim groupBy As String = ""
        Dim where As String = CreateWhereFromArrayList(args)

        If useV2 Then
            ' The SQL and the where text are both renamed, so the filter refers to the V2 view
            ' named in the FROM clause.
            sql = sql.Replace("vw_ProfitAndLossPivotReport", "vw_ProfitAndLossPivotReportV2")
            where = where.Replace("vw_ProfitAndLossPivotReport", "vw_ProfitAndLossPivotReportV2")
        End If
        Using cmd As DbCommand = CreateCommand(sysArgs, transaction, args, sql, where, orderBy, groupBy)
            ' CommandTimeout is in seconds, so this query may run for up to ten minutes.
            cmd.CommandTimeout = 600
            ds = ExecuteDataTable(sysArgs, transaction, cmd)
        End Using
        ' OrderID and DespatchID are removed from the returned table, so callers never see them.
        ds.Columns.Remove("OrderID")
        ds.Columns.Remove("DespatchID")
        Return ds
    End Function


    ''' <summary>
    ''' Lists the ID and name of each saved criteria set for one report, keeping only entries whose
    ''' DeletedDate is still in the future. It runs on sysArgs.Db with no transaction. A null guid
    ''' is sent as an empty string rather than DBNull.
    ''' </summary>
    Public Shared Function FetchSavedReportLayouts(sysArgs As ISystemArguments, reportGuid As String) As DataTable
        Dim sql As String
        sql = "SELECT ReportCriteriaControlFilterArgumentID AS ID, CriteriaName FROM Core.ReportCriteriaControlFilterArgument WHERE (ReportCriteriaControlID = @ReportGuid) AND DeletedDate > GETDATE()"
        Dim ds As New DataTable

        Using cmd As DbCommand = CreateCommand(sysArgs.Db, Nothing, sql)
            ' The report guid is bound as a parameter instead of being concatenated into the SQL
            ' text.
            Dim reportGuidParameter As DbParameter = cmd.CreateParameter()
            reportGuidParameter.ParameterName = "@ReportGuid"
            reportGuidParameter.Value = If(reportGuid, String.Empty)
            cmd.Parameters.Add(reportGuidParameter)
            ds = ExecuteDataTable(sysArgs, Nothing, cmd)
        End Using

        Return ds
    End Function

End Class
