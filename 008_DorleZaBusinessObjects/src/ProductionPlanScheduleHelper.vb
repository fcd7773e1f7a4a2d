' Builds and maintains the in-memory data behind a production plan schedule grid. FetchData reads
' one flat result table and appends, in packing-date and sort-order sequence, a PlanRecord per
' plan plus a placeholder row for each date not yet in the list, and fills a dictionary of
' PackrunRecord lists keyed by plan id. LoadInstorePlanLines appends batch records to those same
' lists, so it needs the keys FetchData creates. After resequencing, FetchPlansPerGrouping reduces
' the grid to id, date and sort order per date, skipping empty rows, and UpdateProductionPlans
' passes that result to ProductionPlan for saving. AddEmptyItem and RemoveEmptyItem manage the
' placeholder rows.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class ProductionPlanScheduleHelper

#Region "Retrival methods"
    ''' <summary>
    ''' Appends to the caller's collections without clearing them, so calling it again on filled
    ''' collections adds the same plans a second time.
    ''' </summary>
    Public Shared Sub FetchData(sysArgs As ISystemArguments, filterArgs As IFilterArguments,
                                planData As BindingList(Of PlanRecord),
                                packrunData As Dictionary(Of Integer, List(Of PackrunRecord)))

        'Retrieve base data
        Dim obj As New ProductionPlan(sysArgs, Nothing)
        ' The table repeats each plan once per grader, customer, supplier, product and packrun
        ' combination, which is why the plan projection uses Distinct and the per-plan values
        ' below are gathered from every matching row.
        Dim table = obj.DataFetchForProductionPlanSchedule(filterArgs)

        'Get a list of poduction plans
        Dim productionPlans = (From row In table
                               Select ProductionPlanId = row.NzInt("ProductionPlanId"),
                                   ProductionPlanNumber = row.NzStr("ProductionPlanNumber"),
                                   VarietyCode = row.NzStr("VarietyCode"),
                                   FacilityCode = row.NzStr("FacilityCode"),
                                   ProduceCode = row.NzStr("ProduceCode"),
                                   PackrunTypeDescription = row.NzStr("PackrunTypeDescription"),
                                   CreatedDateTime = row.NzDate("CreatedDateTime"),
                                   PackingDate = row.NzDate("PackingDate"),
                                   ScheduleSortOrder = row.NzStr("ScheduleSortOrder"),
                                   ValidateHarvestDate = CBool(row("ValidateHarvestDate"))).Distinct()

        'group plans per packing date
        For Each dateGroup In (From plan In productionPlans
                               Order By plan.PackingDate, plan.ScheduleSortOrder).GroupBy(Function(plan) plan.PackingDate)
            'pin-point empty dates and add to the plan listing
            '/*a plan grouping with no data is awaiting for its first addition on that day*/'
            If Not planData.Any(Function(plan) plan.PackingDate = dateGroup.Key) Then
                ' A placeholder is added only when the list holds no row for that date yet. It is
                ' added before any of that date's plans, so it appears before them in the grid.
                AddEmptyItem(planData, dateGroup.Key)
            End If

            ' Plans within a date arrive ordered by ScheduleSortOrder because the grouping runs
            ' over the ordered query.
            For Each plan In dateGroup
                'Plan - single entry 

                Dim graders = table.AsEnumerable().Where(Function(row) row.NzInt("ProductionPlanId") = plan.ProductionPlanId).Select(Function(row) row.NzStr("ProductionPlanGrader")).Distinct().ToList()
                ' Each of these lookups scans the whole table again for the current plan id.
                Dim customers = table.AsEnumerable().Where(Function(row) row.NzInt("ProductionPlanId") = plan.ProductionPlanId).Select(Function(row) row.NzStr("CustomerCode")).Distinct().ToList()
                Dim suppliers = table.AsEnumerable().Where(Function(row) row.NzInt("ProductionPlanId") = plan.ProductionPlanId).Select(Function(row) row.NzStr("SupplierCode")).Distinct().ToList()
                Dim products = table.AsEnumerable().Where(Function(row) row.NzInt("ProductionPlanId") = plan.ProductionPlanId).Select(Function(row) row.NzStr("ProductCode")).Distinct().ToList()

                'Set combo string
                Dim planGraders = SetAttributeString(graders)
                ' Graders are joined into a list, but customers, suppliers and products show
                ' "Mixed" whenever the count is not one. For example, customers {"C1","C2"} give
                ' "Mixed", while graders {"G1","G2"} give "G1, G2".
                Dim planCustomers = SetAttributeString(customers, True)
                Dim planSuppliers = SetAttributeString(suppliers, True)
                Dim planProducts = SetAttributeString(products, True)

                'Add a line in plan grid 
                Dim plannew = New PlanRecord With {
                        .ProductionPlanId = plan.ProductionPlanId,
                        .ProductionPlanNumber = plan.ProductionPlanNumber,
                        .VarietyCode = plan.VarietyCode,
                        .FacilityCode = plan.FacilityCode,
                        .ProduceCode = plan.ProduceCode,
                        .PackrunTypeDescription = plan.PackrunTypeDescription,
                        .CreatedDateTime = plan.CreatedDateTime,
                        .PackingDate = plan.PackingDate,
                        .ScheduleSortOrder = plan.ScheduleSortOrder,
                        .GraderCode = planGraders,
                        .Customers = planCustomers,
                        .Suppliers = planSuppliers,
                        .Products = planProducts,
                        .ValidateHarvestDate = plan.ValidateHarvestDate,
                        .Label = PlanLabel.None
                        }
                ' Plans are appended in date and sort order, after the placeholder row for their
                ' date.
                planData.Add(plannew)

                'Packrun for current plan 
                If Not packrunData.ContainsKey(plannew.ProductionPlanId) Then packrunData.Add(plannew.ProductionPlanId, New List(Of PackrunRecord))
                ' Rows with a null PackrunId are excluded, so a plan without packruns still has a
                ' key, holding an empty list.
                Dim runs = (From row In table
                            Where Not IsDBNull(row("PackrunId")) AndAlso
                               plan.ProductionPlanId = row.NzInt("ProductionPlanId")
                            Select PackrunId = row.NzInt("PackrunId"),
                           PackrunNumber = row.NzStr("PackrunCode"),
                           Planting = row.NzStr("PlantingCode"),
                           Supplier = row.NzStr("PackrunSupplierCode"),
                           Active = CBool(row("Active")),
                           PackrunStatusId = row.NzInt("PackrunStatusID")).Distinct()

                ' Runs are visited grouped by PackrunId, and each entry in a group becomes its own
                ' PackrunRecord.
                For Each runGroup In runs.GroupBy(Function(run) run.PackrunId)
                    For Each run In runGroup
                        ' Graders are matched on PackrunId alone, across all rows of the table.
                        Dim runGraders = (From row In table
                                          Where row.NzInt("PackrunId") = run.PackrunId
                                          Select row.NzStr("PackrunGraderCode")).Distinct().ToList()
                        ' These stay empty strings when the result table lacks the matching
                        ' optional column.
                        Dim strProduct = ""
                        Dim strPackType = ""
                        Dim strCustomer = ""

                        ' The column check keeps the lookup from failing on result sets that do
                        ' not include the column. When several rows differ, only the first row's
                        ' value is kept.
                        If table.Columns.Contains("ProductDescription") Then
                            strProduct = (From row In table
                                          Where row.NzInt("PackrunId") = run.PackrunId
                                          Select row.NzStr("ProductDescription")).FirstOrDefault()
                        End If

                        If table.Columns.Contains("LabelTypeDescription") Then
                            strPackType = (From row In table
                                           Where row.NzInt("PackrunId") = run.PackrunId
                                           Select row.NzStr("LabelTypeDescription")).FirstOrDefault()
                        End If

                        If table.Columns.Contains("CustomerGroupDescription") Then
                            strCustomer = (From row In table
                                           Where row.NzInt("PackrunId") = run.PackrunId
                                           Select row.NzStr("CustomerGroupDescription")).FirstOrDefault()
                        End If

                        'Set combo string
                        planGraders = String.Join(", ", runGraders).TrimEnd(CType(",", Char))

                        ' planGraders is reused here to hold the run's joined grader list, not the
                        ' plan's.
                        Dim run1 As New PackrunRecord() With {
                                .PackrunId = run.PackrunId,
                                .PackrunNumber = run.PackrunNumber,
                                .Planting = run.Planting,
                                .Supplier = run.Supplier,
                                .Active = run.Active,
                                .PackrunStatusId = run.PackrunStatusId,
                                .Graders = planGraders,
                                .ProductDescription = strProduct,
                                .LabelTypeDescription = strPackType,
                                .CustomerGroupDescription = strCustomer
                            }
                        ' The key is guaranteed to exist because it was added before the run loop.
                        packrunData(plannew.ProductionPlanId).Add(run1)
                    Next
                Next
            Next
        Next

    End Sub


    ''' <summary>
    ''' Returns a single value, or "N/A" when that single value is null or empty. For any other
    ''' count it returns "Mixed" when showMixedString is set, otherwise the comma-joined list. An
    ''' empty list therefore yields "Mixed" or an empty string.
    ''' </summary>
    Private Shared Function SetAttributeString(strings As List(Of String), Optional showMixedString As Boolean = False) As Object
        Select Case strings.Count
            Case 1
                Return If(String.IsNullOrEmpty(strings.FirstOrDefault()), "N/A", strings.FirstOrDefault())
            Case Else
                If showMixedString Then Return "Mixed"
                Return String.Join(", ", strings).TrimEnd(CType(",", Char))
        End Select
    End Function

#Region "Production plan requests"
    ''' <summary>
    ''' Indexing packrunData by plan id throws KeyNotFoundException for a plan that has no entry, so
    ''' FetchData (or equivalent keying) must run first.
    ''' </summary>
    Public Shared Sub LoadInstorePlanLines(sysArgs As ISystemArguments,
                                           productionPlans As List(Of PlanRecord),
                                           packrunData As Dictionary(Of Integer, List(Of PackrunRecord)))
        For Each plan In productionPlans
            'For each record, add a "PackrunRecord" to represent the instore request, using mostly the same properties from the plan request"
            Dim obj As New ProductionPlanRequestLine(sysArgs)
            Dim args As New ProductionPlanRequestLine.FilterArguments()
            args.ProductionPlanId = plan.ProductionPlanId
            ' The plan's ValidateHarvestDate flag is passed through to the batch query.
            Dim tbl = obj.FetchListAsDistinctBatches(args, plan.ValidateHarvestDate)
            For Each row As DataRow In tbl.Rows
                ' DBNull becomes Nothing so the record's HarvestDate is left unset rather than
                ' holding DBNull.
                Dim HarvestDate = If(IsDBNull(row("HarvestDate")), Nothing, row("HarvestDate"))
                ' Batches reuse PackrunRecord with only the batch fields filled, and they are
                ' appended after the plan's packruns.
                packrunData(plan.ProductionPlanId).Add(New PackrunRecord() With {
                                                       .BatchId = row.NzInt("BatchId"),
                                                       .BatchCode = row.NzStr("BatchCode"),
                                                       .Supplier = row.NzStr("SupplierDescription"),
                                                       .HarvestDate = HarvestDate
                                                       })
            Next
        Next
    End Sub
#End Region

#End Region

#Region "Post sequence methods"

    ''' <summary>
    ''' Dates whose only rows are empty are left out of the result. Each kept date maps to copies
    ''' carrying just id, date and sort order.
    ''' </summary>
    Public Shared Function FetchPlansPerGrouping(table As IList(Of PlanRecord)) As IDictionary(Of Date, IEnumerable(Of PlanRecord))
        Dim planGrouping As New Dictionary(Of Date, IEnumerable(Of PlanRecord))
        Dim allGroup = table.GroupBy(Function(x) x.PackingDate)
        For Each grp In allGroup
            ' The query is deferred: Count runs it once, and every later enumeration runs it again
            ' against the list's state at that time, creating new PlanRecord copies.
            Dim records = table.Where(Function(plan) Not plan.IsEmpty AndAlso plan.PackingDate = grp.Key).Select(Function(plan) New PlanRecord() With {
                .ProductionPlanId = plan.ProductionPlanId,
                .PackingDate = plan.PackingDate,
                .ScheduleSortOrder = plan.ScheduleSortOrder
                                                                                                             })
            ' Count forces an enumeration here, which also drops dates that have no real plans.
            If records.Count > 0 Then planGrouping.Add(grp.Key, records)
        Next
        Return planGrouping
    End Function

#End Region

#Region "Add/Remove empty item"
    ''' <summary>
    ''' Add an item to plan grid
    ''' </summary>
    ''' <param name="table"></param>
    ''' <param name="planDate"></param>
    ''' <remarks></remarks>
    Public Shared Sub AddEmptyItem(table As IList(Of PlanRecord), planDate As Date, Optional isFirst As Boolean = False)
        ' Placeholder rows are marked with ProductionPlanId -1.
        Dim plan = CreateNewPlan()
        plan.ProductionPlanId = -1
        plan.PackingDate = planDate
        If isFirst Then
            ' With isFirst set, the row goes to the top even if that date already has rows.
            table.Insert(0, plan)
        Else
            If Not table.Any(Function(x) x.PackingDate = planDate) Then
                'Insert after the last item of the day before
                If table.Any(Function(x) x.PackingDate = planDate.AddDays(-1)) Then
                    ' Picks the previous day's row with the highest ScheduleSortOrder. The
                    ' placeholder goes directly after that row's position in the list, not after
                    ' every row of that day.
                    Dim ppl = table.Where(Function(x) x.PackingDate = planDate.AddDays(-1)).OrderBy(Function(x) x.ScheduleSortOrder).LastOrDefault()
                    ' For example, if that row sits at index 4, the placeholder is inserted at
                    ' index 5.
                    Dim iIndex = table.IndexOf(ppl) + 1
                    table.Insert(iIndex, plan)
                Else
                    ' With no row for the previous day, the placeholder is appended at the end.
                    table.Add(plan)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Remove empty item/s when graders contained is assigned to a batch
    ''' </summary>
    ''' <param name="table"></param>
    ''' <param name="planDate"></param>
    ''' <remarks></remarks>
    Public Shared Sub RemoveEmptyItem(table As IList(Of PlanRecord), planDate As Date)
        ' Only the first empty row for the date is removed; any others stay.
        Dim planitem = table.FirstOrDefault(Function(x) x.IsEmpty AndAlso x.PackingDate = planDate)
        If planitem IsNot Nothing Then
            table.Remove(planitem)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Expects the per-date grouping produced by FetchPlansPerGrouping and returns the
    ''' ProductionPlan result unchanged.
    ''' </summary>
    Public Shared Function UpdateProductionPlans(sysArgs As ISystemArguments, dateGroupingData As IDictionary(Of Date, IEnumerable(Of PlanRecord))) As Torvovia.Interfaces.IMethodResult
        Dim obj As New ProductionPlan(sysArgs)
        Return obj.UpdateProductionPlansForSchedule(dateGroupingData)
    End Function

    ''' <summary>
    ''' AddEmptyItem builds its placeholder rows through this method.
    ''' </summary>
    Public Shared Function CreateNewPlan() As PlanRecord
        Return New PlanRecord()
    End Function
End Class
