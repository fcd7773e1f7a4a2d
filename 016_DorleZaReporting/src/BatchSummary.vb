' Builds a batch summary report: it reads the distinct batch ids from its DataSource table and
' queries packout, receipted and rework data for them. The queries run in chunks of 2000 ids, and
' the results are merged. LoadReportData must run before printing, because the three BeforePrint
' handlers read the tables it leaves in the private fields and give each one to a subreport. The
' packout and rework subreports ask this report for batch weights through RequestWeightArgs, and
' the handlers answer from the other subreports.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI

Public Class BatchSummary
    Inherits Torvovia.Reporting.BaseReportPortrait


#Region "Classes"
    ''' <summary>
    ''' Carries a batch id into a weight request and the answer back. The requester can block on
    ''' WaitOne until the handler fills RequestedWeight and calls SetArgs; being an AutoResetEvent,
    ''' each Set releases a single WaitOne and then resets.
    ''' </summary>
    Public Class RequestWeightArgs
        Inherits EventArgs

        Private ReadOnly _waitArgs As System.Threading.AutoResetEvent

        ''' <summary>
        ''' Passing True starts the event signalled, so the first WaitOne returns at once without
        ''' waiting for SetArgs.
        ''' </summary>
        Public Sub New(initialWaitState As Boolean, batchId As Integer)
            _waitArgs = New System.Threading.AutoResetEvent(initialWaitState)

            Me.BatchId = batchId
        End Sub

        Public Sub WaitOne()
            _waitArgs.WaitOne()
        End Sub

        Public Sub SetArgs()
            _waitArgs.Set()
        End Sub

        Public Property BatchId As Integer

        ''' <summary>
        ''' Filled by the handler before it calls SetArgs; it stays at zero if the handler sets
        ''' nothing.
        ''' </summary>
        Public Property RequestedWeight As Decimal

    End Class
#End Region 'Classes

#Region "Private Declarations"

    ''' <summary>
    ''' Kept for constructing the view objects that LoadReportData queries.
    ''' </summary>
    Private ReadOnly _sysArgs As ISystemArguments
    ''' <summary>
    ''' Inside the chunk loop these hold one chunk's results; after the loop they hold the merged
    ''' tables that the BeforePrint handlers read.
    ''' </summary>
    Private _receiptedDt As DataTable
    Private _packedDt As DataTable
    Private _reworkedDt As DataTable
    ''' <summary>
    ''' Assigned only when includeReceiptedWasteAsPacked is set.
    ''' </summary>
    Private _receiptedWasteDt As DataTable

#End Region 'Private Declarations

    ''' <summary>
    ''' Copied onto the packout subreport in GroupHeader2_BeforePrint, so it must be set before the
    ''' report prints.
    ''' </summary>
    Public ApportionPackoutDifferenceAsWaste As Boolean

#Region "Constructor"
    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)

        InitializeComponent()

        _sysArgs = sysargs
    End Sub

#End Region 'Constructor

#Region "Accessors / Properties"

    ''' <summary>
    ''' When True, shares are computed within each batch; otherwise the batch id is taken as 0 and
    ''' shares span all batches.
    ''' </summary>
    Public Property ShowBatchBreakdown As Boolean

    Public Property CombinedPackoutView As Boolean

    Public Property GroupInwardsByGrade As Boolean
#End Region 'Accessors / Propertys

#Region "Public Methods"
    ''' <summary>
    ''' Requires DataSource to be a DataTable with a BatchId column and args to be a
    ''' BatchSummaryCriteriaArguments, since both are cast with CType.
    ''' </summary>
    Public Sub LoadReportData(showBatchBreakdown As Boolean, combinedPackoutView As Boolean, groupInwardsByGrade As Boolean, tippedProductOnly As Boolean, includeReceiptedWasteAsPacked As Boolean, args As IFilterArguments)
        Me.ShowBatchBreakdown = showBatchBreakdown
        Me.CombinedPackoutView = combinedPackoutView

        Me.GroupInwardsByGrade = groupInwardsByGrade

        Dim packedDt As New DataTable
        Dim receiptedDt As New DataTable
        Dim reworkedDt As New DataTable

        Dim receiptedWasteDt As New DataTable

        Dim batchList = (From dr In CType(Me.DataSource, DataTable) Select CInt(dr("BatchId"))).Distinct.ToList
        Dim excludeWriteOffs As Boolean = CType(args, DorleZa.BusinessObjects.ReportDataFactory.BatchSummaryCriteriaArguments).ExcludeWriteOffs
        ' For 4500 batches, Ceiling(2.25) - 1 = 2, so passes 0 to 2 run three times. With no
        ' batches the result is -1, the loop never runs, and all three tables stay empty and
        ' column-less.
        Dim noOfIterations As Double = Math.Ceiling(batchList.Count / 2000) - 1
        For iteration As Double = 0 To noOfIterations
            ' Takes the next 2000 ids from the front of the shrinking list.
            Dim batches As List(Of Integer) = batchList.Take(2000).ToList
            If batches.Count = 0 Then batches = New List(Of Integer) From {-99}
            'then re-organise the original list.
            If batchList.Count > 2000 Then
                batchList = batchList.Skip(2000).AsEnumerable.ToList
            End If

            'start date filter 
            Dim startDateFilter1 As DynamicFilterParameter = Nothing
            Dim startDateFilter2 As DynamicFilterParameter = Nothing
            ' Only the first two StartDateTime parameters are used. They are copied into new
            ' objects, so retargeting TableName later leaves the caller's parameters untouched.
            Dim startDateFilters = args.FilterParameters.Where(Function(x) x.FieldName = "StartDateTime")
            If startDateFilters.Count > 0 Then
                startDateFilter1 = New DynamicFilterParameter With {
                    .TableName = startDateFilters(0).TableName,
                    .DbType = startDateFilters(0).DbType,
                    .ArithmeticOperator = startDateFilters(0).ArithmeticOperator,
                    .FieldValue = startDateFilters(0).FieldValue,
                    .FieldName = startDateFilters(0).FieldName,
                    .ParameterName = startDateFilters(0).ParameterName
                }
                If startDateFilters.Count > 1 Then
                    startDateFilter2 = New DynamicFilterParameter With {
                        .TableName = startDateFilters(1).TableName,
                        .DbType = startDateFilters(1).DbType,
                        .ArithmeticOperator = startDateFilters(1).ArithmeticOperator,
                        .FieldValue = startDateFilters(1).FieldValue,
                        .FieldName = startDateFilters(1).FieldName,
                        .ParameterName = startDateFilters(1).ParameterName
                    }
                End If
            End If

            'Packout
            Dim filter As New vw_BatchSummaryPackout.FilterArguments
            With filter
                .BatchIds("=") = batches
                ' On packout, the start date filters are added only when one
                ' exists.
                If excludeWriteOffs Then
                    ' Rows whose PackStatusID equals 6 are excluded when ExcludeWriteOffs is set;
                    ' the same condition is added to every view queried here.
                    .AddParameter("", "PackStatusID", 6, "<>")
                End If
                ' Packout keeps the table name that came with the caller's date filter.
                If startDateFilter1 IsNot Nothing Then
                    .FilterParameters.Add(startDateFilter1)
                    If startDateFilters.Count > 1 Then .FilterParameters.Add(startDateFilter2)
                End If
            End With
            'Populate Packed Dataset
            _packedDt = New vw_BatchSummaryPackout(_sysArgs, Nothing).ListAsDataTable(filter, Me.ShowBatchBreakdown)
            'Packout as waste 
            If includeReceiptedWasteAsPacked Then
                Dim receiptedWasteFilter As New vw_BatchSummaryReceiptedWaste.FilterArguments
                With receiptedWasteFilter
                    .BatchIds("=") = batches
                    If excludeWriteOffs Then
                        .AddParameter("", "PackStatusID", 6, "<>")
                    End If

                End With
                'Populate Receipted Waste Dataset
                _receiptedWasteDt = New vw_BatchSummaryReceiptedWaste(_sysArgs, Nothing).ListAsDataTable(receiptedWasteFilter, Me.ShowBatchBreakdown)
                ' Receipted waste rows are appended to packout. When packout returned no rows, its
                ' schema is taken from the waste table before merging.
                If _packedDt.Rows.Count > 0 Then
                    _packedDt.Merge(_receiptedWasteDt)
                Else
                    _packedDt = _receiptedWasteDt.Clone
                    _packedDt.Merge(_receiptedWasteDt)
                End If
            End If


            'pre-calculate the basic weighted average value for packout by grade
            _packedDt.Columns.Add(New DataColumn("Packout", GetType(Decimal)))
            ' Each row's share is its weight over the total weight of its grade. For grade A rows
            ' of 30 and 70 this gives 0.3 and 0.7. A zero total leaves Packout as DBNull. These
            ' per-chunk values are overwritten after the loop.
            For Each dr As DataRow In _packedDt.Rows
                Dim gradeCode = CStr(dr("GradeCode"))
                Dim batchId = If(Me.ShowBatchBreakdown, CInt(dr("BatchId")), 0)
                Dim totalWeightInGrade As Decimal = (From loopDr In _packedDt
                                                  Where CBool(loopDr("GradeCode") = gradeCode) AndAlso (Not Me.ShowBatchBreakdown OrElse CInt(loopDr("BatchId")) = batchId)
                                                  Select CDec(loopDr("Weight"))).Sum
                If totalWeightInGrade > 0 Then dr("Packout") = (CDec(dr("Weight")) / totalWeightInGrade)
            Next


            'Carry on to populate receipt datset.
            Dim receiptedFilter As New vw_BatchSummaryReceiptedPacks.FilterArguments
            With receiptedFilter
                .BatchIds("=") = batches
                If excludeWriteOffs Then
                    .AddParameter("", "PackStatusID", 6, "<>")
                End If
                ' Date filters limit receipts only for tipped product, and their table name is
                ' switched to the receipted view first.
                If tippedProductOnly Then
                    If startDateFilter1 IsNot Nothing Then
                        startDateFilter1.TableName = "vw_BatchSummaryReceiptedPacks"
                        If startDateFilters.Count > 1 Then startDateFilter2.TableName = "vw_BatchSummaryReceiptedPacks"
                        .FilterParameters.Add(startDateFilter1)
                        If startDateFilters.Count > 1 Then .FilterParameters.Add(startDateFilter2)
                    End If
                End If
                ' The combined view restricts receipts to rows where InwardsProduct is True.
                If combinedPackoutView Then
                    .InwardsProduct("=") = True
                End If
            End With
            'Primary source for Receipted Dataset
            _receiptedDt = New vw_BatchSummaryReceiptedPacks(_sysArgs, Nothing).ListAsDataTable(receiptedFilter, Me.ShowBatchBreakdown, tippedProductOnly)
            ' Rework data is filtered by batch and write-off status only, with no date filter.
            Dim reworkFilter As New vw_BatchSummaryReworkReport.FilterArguments
            With reworkFilter
                .BatchIds("=") = batches
                If excludeWriteOffs Then
                    .AddParameter("", "PackStatusID", 6, "<>")
                End If
            End With

            'Populate Reworked Dataset
            _reworkedDt = New vw_BatchSummaryReworkReport(_sysArgs, Nothing).ListAsDataTable(reworkFilter, Me.ShowBatchBreakdown)
            'pre-calculate the basic weighted average value for reworked by grade
            _reworkedDt.Columns.Add(New DataColumn("Reworked", GetType(Decimal)))
            For Each dr As DataRow In _reworkedDt.Rows
                Dim reworkResult = CStr(dr("ReworkResultDescription"))
                Dim batchId = If(Me.ShowBatchBreakdown, CInt(dr("BatchId")), 0)
                Dim totalWeightInReworkResult As Decimal = (From loopDr In _reworkedDt
                                                            Where CBool(loopDr("ReworkResultDescription") = reworkResult) AndAlso (Not Me.ShowBatchBreakdown OrElse CInt(loopDr("BatchId")) = batchId)
                                                            Select CDec(loopDr("Weight"))).Sum
                ' Shares are grouped by rework result description, not by grade. They are recomputed
                ' over all chunks after the loop in the same way as packout.
                If totalWeightInReworkResult > 0 Then dr("Reworked") = (CDec(dr("Weight")) / totalWeightInReworkResult)
            Next


            'merge dataset to existing dataset/datatable
            If packedDt.Rows.Count > 0 Then
                ' Appends this chunk's rows to the running total across chunks.
                packedDt.Merge(Me._packedDt)
            Else
                ' The first chunk, or any chunk after empty ones, clones the schema, including the
                ' added share column, before merging.
                packedDt = Me._packedDt.Clone
                packedDt.Merge(Me._packedDt)
            End If

            If receiptedDt.Rows.Count > 0 Then
                receiptedDt.Merge(Me._receiptedDt)
            Else
                receiptedDt = Me._receiptedDt.Clone
                receiptedDt.Merge(Me._receiptedDt)
            End If

            If reworkedDt.Rows.Count > 0 Then
                reworkedDt.Merge(Me._reworkedDt)
            Else
                reworkedDt = Me._reworkedDt.Clone
                reworkedDt.Merge(Me._reworkedDt)
            End If
        Next
        ' Shares are recomputed over the merged table. With breakdown off, grade A rows of 40 in
        ' one chunk and 60 in another first get 1.0 each and here become 0.4 and 0.6.
        For Each dr As DataRow In packedDt.Rows
            Dim gradeCode = CStr(dr("GradeCode"))
            Dim batchId = If(Me.ShowBatchBreakdown, CInt(dr("BatchId")), 0)
            Dim totalWeightInGrade As Decimal = (From loopDr In packedDt
                                              Where CBool(loopDr("GradeCode") = gradeCode) AndAlso (Not Me.ShowBatchBreakdown OrElse CInt(loopDr("BatchId")) = batchId)
                                              Select CDec(loopDr("Weight"))).Sum
            If totalWeightInGrade > 0 Then dr("Packout") = (CDec(dr("Weight")) / totalWeightInGrade)
        Next
        For Each dr As DataRow In reworkedDt.Rows
            Dim reworkResult = CStr(dr("ReworkResultDescription"))
            Dim batchId = If(Me.ShowBatchBreakdown, CInt(dr("BatchId")), 0)
            Dim totalWeightInReworkResult As Decimal = (From loopDr In reworkedDt
                                                        Where CBool(loopDr("ReworkResultDescription") = reworkResult) AndAlso (Not Me.ShowBatchBreakdown OrElse CInt(loopDr("BatchId")) = batchId)
                                                        Select CDec(loopDr("Weight"))).Sum
            If totalWeightInReworkResult > 0 Then dr("Reworked") = (CDec(dr("Weight")) / totalWeightInReworkResult)
        Next
        ' The fields now hold the merged tables. If they are empty, each group header below
        ' cancels itself.
        Me._packedDt = packedDt
        Me._receiptedDt = receiptedDt
        Me._reworkedDt = reworkedDt
    End Sub
#End Region 'Public Methods

#Region "Event Handlers"
    ''' <summary>
    ''' Builds the receipts subreport from the merged receipts. RequestInwardsWeight and
    ''' RequestOutwardsWeight later read the subreport assigned here.
    ''' </summary>
    Private Sub GroupHeader3_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader3.BeforePrint
        If _receiptedDt.Rows.Count > 0 Then
            Dim subReportReceived As New Reporting.BatchSummaryReportReceived With {.ShowBatchBreakdown = Me.ShowBatchBreakdown, .CombinedPackoutView = Me.CombinedPackoutView, .GroupInwardsByGrade = Me.GroupInwardsByGrade}
            subReportReceived.DataSource = _receiptedDt
            Me.subReportReceived.ReportSource = subReportReceived
        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' The packout subreport gets the base report's system arguments and the waste-apportioning
    ''' flag. It can then ask for a batch's inwards total through the handler attached below.
    ''' </summary>
    Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint
        If _packedDt.Rows.Count > 0 Then
            Dim subReportPackout As New BatchSummaryReportPackout(Me.mSysArgs) With {.ShowBatchBreakdown = Me.ShowBatchBreakdown}
            subReportPackout.DataSource = _packedDt
            subReportPackout.ApportionPackoutDifferenceAsWaste = Me.ApportionPackoutDifferenceAsWaste

            Me.subReportPackout.ReportSource = subReportPackout
            AddHandler subReportPackout.RequestInwardsWeight, AddressOf RequestInwardsWeight
        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Answers the packout subreport from the receipts subreport's inwards total, then releases the
    ''' waiting requester.
    ''' </summary>
    Private Sub RequestInwardsWeight(args As RequestWeightArgs)
        Dim batchSummaryInwardsRpt = CType(subReportReceived.ReportSource, BatchSummaryReportReceived)

        args.RequestedWeight = batchSummaryInwardsRpt.GetBatchTotalInwards(args.BatchId)

        args.SetArgs()
    End Sub

    ''' <summary>
    ''' Outwards weight is the receipts subreport's outwards total plus the packout subreport's
    ''' packed weight for the batch. SetArgs runs either way, so a waiter is released even when no
    ''' packout subreport was assigned and the weight stays zero.
    ''' </summary>
    Private Sub RequestOutwardsWeight(args As RequestWeightArgs)
        If subReportPackout.ReportSource IsNot Nothing Then
            Dim batchSummaryInwardsRpt = CType(subReportReceived.ReportSource, BatchSummaryReportReceived)
            Dim batchSummaryOutwardsRpt = CType(subReportPackout.ReportSource, BatchSummaryReportPackout)

            args.RequestedWeight = batchSummaryInwardsRpt.GetBatchTotalOutwards(args.BatchId) + batchSummaryOutwardsRpt.GetPackedBatchWeight(args.BatchId)
        End If

        args.SetArgs()
    End Sub


    ''' <summary>
    ''' Builds the rework subreport and lets it request a batch's outwards weight through
    ''' RequestOutwardsWeight.
    ''' </summary>
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1.BeforePrint
        If _reworkedDt.Rows.Count > 0 Then
            Dim subReportRework As New BatchSummaryReportRework() With {.ShowBatchBreakdown = Me.ShowBatchBreakdown}
            subReportRework.DataSource = _reworkedDt
            Me.subReportRework.ReportSource = subReportRework
            AddHandler subReportRework.RequestOutwardsWeight, AddressOf RequestOutwardsWeight
        Else
            e.Cancel = True
        End If
    End Sub

#End Region 'Event Handlers

End Class
