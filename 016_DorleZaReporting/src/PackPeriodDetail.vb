' Turns raw pack rows into one report row per supplier and packrun pair, with tray, export-tray,
' tipped-bin, export-percentage, trays-per-bin and tray-weighted average size figures, plus one
' tray column for each extra grade ID passed to the constructor. The constructor adds header,
' detail and total cells for those grades, bound to Grade_<id> fields that the report's
' BeforePrint later adds to the grouped table. BeforePrint also fills the running totals that the
' footer's BeforePrint formats. The raw table is kept aside, so a second print pass regroups the
' original rows rather than the already grouped ones.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting

Public Class PackPeriodDetail
    Inherits BaseReportLandscape

    Private _totalTrays As Decimal
    Private _exportTraysTotal As Decimal
    Private _exportAverageSizeTotal As Decimal
    Private _tippedBinTotal As Decimal
    Private _exportPackPercentageTotal As Decimal
    Private _exportGradeIds As List(Of Object)
    Private _additionalGradeIds As List(Of Object)
    Private _sourceTable As DataTable
    Private _groupedTable As DataTable

    Public Sub New(sysargs As Torvovia.Interfaces.ISystemArguments, szReportTitle As String, additionalGradeIds As List(Of Object))

        MyBase.New(sysargs, szReportTitle)

        InitializeComponent()

        ' Rows whose GradeId is in this list count as export trays; when the list is empty, every
        ' tray counts as export.
        _exportGradeIds = Registry.AppReg(mSysArgs).ReportingExportGradeIds

        _additionalGradeIds = additionalGradeIds
        Dim grades As New List(Of BusinessObjects.Grade)
        For Each g As Object In additionalGradeIds
            Dim grade As New BusinessObjects.Grade(sysargs)
            grade.OpenRecord(g)
            grades.Add(grade)
        Next

        Dim averageSizeSums As New XRSummary
        averageSizeSums.FormatString = "{0:#,#}"

        ' Each new column goes directly right of the average-size cell, so later inserts land
        ' before earlier ones. Descending GradeCode order therefore leaves the columns in
        ' ascending order.
        For Each g In grades.OrderByDescending(Function(gr) gr.GradeCode)
            Dim controls = GroupHeader1LabelTable0.InsertColumnToRight(GroupHeader1XrTableRowLabelCellAverageSize, True)
            controls(0).Text = g.GradeDescription & " Trays"
            controls(0).Font = GroupHeader1XrTableRowLabelCellMmCountMin.Font
            controls(0).TextAlignment = GroupHeader1XrTableRowLabelCellMmCountMin.TextAlignment
            controls(0).Borders = GroupHeader1XrTableRowLabelCellMmCountMin.Borders
            AddHandler controls(0).BeforePrint, AddressOf addedCell_BeforePrint

            Dim detailControls = DetailFieldTable0.InsertColumnToRight(DetailXrTableRowFieldCellAverageSize, True)
            detailControls(0).Font = DetailXrTableRowFieldCellProductSizeCode.Font
            detailControls(0).TextAlignment = DetailXrTableRowFieldCellProductSizeCode.TextAlignment
            detailControls(0).Borders = DetailXrTableRowFieldCellProductSizeCode.Borders
            ' The field name must match the Grade_<id> columns that BeforePrint adds to the
            ' grouped table.
            detailControls(0).DataBindings.Add(New XRBinding("Text", Nothing, $"Grade_{g.ID.ToString()}", "{0:#,#}"))
            CType(detailControls(0), XRTableCell).Summary = averageSizeSums
            AddHandler detailControls(0).BeforePrint, AddressOf addedCell_BeforePrint

            Dim totalControls = XrTableTotals.InsertColumnToRight(txtExportTrayPerBinTotal, True)
            totalControls(0).Font = XrTableCell5.Font
            totalControls(0).TextAlignment = XrTableCell5.TextAlignment
            totalControls(0).DataBindings.Add(New XRBinding("Text", Nothing, $"Grade_{g.ID.ToString()}"))
            ' Report-wide running sum, so the totals row adds this grade's trays across all detail
            ' rows.
            CType(totalControls(0), XRTableCell).Summary = New XRSummary(SummaryRunning.Report, DevExpress.XtraReports.UI.SummaryFunc.Sum, "{0:#,#}")
            AddHandler totalControls(0).BeforePrint, AddressOf addedCell_BeforePrint
        Next

    End Sub

    Private Sub PackPeriodDetail_BeforePrint(sender As Object, e As PrintEventArgs) Handles Me.BeforePrint
        ' After the first pass, DataSource is the grouped table; re-reading it would regroup
        ' grouped output, so the original rows are reused.
        If Me.DataSource IsNot _groupedTable Then _sourceTable = DirectCast(Me.DataSource, DataTable)
        Dim dt = _sourceTable
        _totalTrays = 0
        _exportTraysTotal = 0
        _tippedBinTotal = 0
        ' Clone copies only the schema, giving an empty table to which the grade columns are
        ' added.
        Dim dtNewGradeColumn = dt.Clone

        For Each g As Object In _additionalGradeIds
            dtNewGradeColumn.Columns.Add(New DataColumn(String.Format("Grade_{0}", g.ToString)))
        Next

        ' Key fields make the anonymous type compare by supplier and packrun values, so rows
        ' sharing both land in one group.
        For Each rowGroup In dt.AsEnumerable.GroupBy(Function(row) New With {Key .supplier = row.NzStr("SupplierCode"), Key .packrun = row.NzStr("PackrunCode")})
            Dim newRow = dtNewGradeColumn.NewRow
            Dim packrunBins As Integer = 0
            Dim exportTrays As Decimal = 0
            Dim totalTrays As Decimal = rowGroup.Sum(Function(row) row.NzDec("Trays"))
            Dim dvSums As New DataView(rowGroup.CopyToDataTable)
            If _exportGradeIds.Count > 0 Then
                ' For export IDs 3 and 5, the filter reads "GradeId IN (3,5)". If the filtered sum
                ' throws, all trays are treated as export.
                dvSums.RowFilter = $"GradeId IN ({String.Join(",", _exportGradeIds.ToArray())})"
                Try
                    exportTrays = dvSums.ToTable.AsEnumerable.Sum(Function(row) row.NzDec("Trays"))
                Catch ex As Exception
                    exportTrays = totalTrays
                End Try
            Else
                exportTrays = totalTrays
            End If
            ' Non-aggregated columns take the first row of the group; the computed columns are
            ' overwritten below.
            newRow.ItemArray = rowGroup(0).ItemArray
            ' TippedBins repeats on every grade row of a packrun, so only one value per PackrunId
            ' is added. For example, packrun 7 on three rows with 10 bins and packrun 8 with 4
            ' bins gives 14, not 34.
            For Each packrunRows In rowGroup.GroupBy(Function(row) row.NzInt("PackrunId"))
                packrunBins += packrunRows(0).NzInt("TippedBins")
            Next
            newRow("TippedBins") = packrunBins
            newRow("Trays") = totalTrays
            newRow("ExportTrays") = exportTrays
            ' dvSums still carries the export filter here, so the average uses export rows only;
            ' this must run before the per-grade filters below replace it.
            newRow("AverageSize") = CalculateExportAverageSize(dvSums, exportTrays)
            If totalTrays = 0 Then
                newRow("ExportPackPercentage") = 0
            Else
                ' For 80 export trays out of 100, the result is 80.
                newRow("ExportPackPercentage") = (exportTrays / totalTrays) * 100
            End If
            If packrunBins = 0 Then
                newRow("ExportTraysPerBin") = 0
            Else
                newRow("ExportTraysPerBin") = exportTrays / packrunBins
            End If

            For Each g As Object In _additionalGradeIds
                ' Reassigning RowFilter discards the export filter, so each grade is summed over
                ' the whole group.
                dvSums.RowFilter = $"GradeId = ({g})"
                Dim gTrays As Decimal
                Try
                    gTrays = dvSums.ToTable.AsEnumerable.Sum(Function(row) row.NzDec("Trays"))
                Catch ex As Exception
                    gTrays = 0
                End Try
                ' Stored as an n0-formatted string, not as a number.
                newRow($"Grade_{g.ToString}") = gTrays.ToString("n0")
            Next

            dtNewGradeColumn.Rows.Add(newRow)

            _totalTrays += totalTrays
            _exportTraysTotal += exportTrays
            _tippedBinTotal += packrunBins
        Next
        ' Must follow the loop, because it divides by _exportTraysTotal, which the loop
        ' accumulates.
        _exportAverageSizeTotal = CalculateTotalExportAverageSize(dt)
        _groupedTable = dtNewGradeColumn
        Me.DataSource = dtNewGradeColumn
    End Sub

    ''' <summary>
    ''' Tray-weighted mean MMCount. For rows of 60 trays at 100 and 40 trays at 80 out of 100 export
    ''' trays, the result is 60 + 32 = 92. A zero tray total makes the Decimal division throw, which
    ''' returns 0.
    ''' </summary>
    Private Function CalculateExportAverageSize(exportDv As DataView, totalExportTrays As Decimal) As Decimal
        Dim avgSizeSum As Decimal = 0
        Try
            For Each exportTableRow As DataRow In exportDv.ToTable().Rows
                Dim exportTrayPercentage As Decimal = 0
                exportTrayPercentage = exportTableRow.NzDec("Trays") / totalExportTrays
                avgSizeSum += exportTableRow.NzInt("MMCount") * exportTrayPercentage
            Next
            Return avgSizeSum
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Applies the same export filter as the grouped rows, but over the whole source table. With no
    ''' export IDs, every row is used.
    ''' </summary>
    Private Function CalculateTotalExportAverageSize(dt As DataTable) As Decimal
        Dim dv As New DataView(dt)
        If _exportGradeIds.Count > 0 Then
            dv.RowFilter = $"GradeId IN ({String.Join(",", _exportGradeIds.ToArray)})"
        End If
        Return CalculateExportAverageSize(dv, _exportTraysTotal)
    End Function

    ''' <summary>
    ''' Each ratio is written only when its divisor is positive; otherwise the cell keeps its
    ''' designed text.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        txtExportAverageSizeTotal.Text = _exportAverageSizeTotal.ToString("n1")
        If _tippedBinTotal > 0 Then
            txtExportTrayPerBinTotal.Text = (_exportTraysTotal / _tippedBinTotal).ToString("n1")
        End If

        If _totalTrays > 0 Then
            txtExportPackPecentageTotal.Text = ((_exportTraysTotal / _totalTrays) * 100).ToString("n1")
        End If
    End Sub

    ''' <summary>
    ''' Shared by every cell added in the constructor, fixing its width at 60 and its summary
    ''' format.
    ''' </summary>
    Public Sub addedCell_BeforePrint(sender As Object, e As PrintEventArgs)
        DirectCast(sender, XRTableCell).WidthF = 60
        CType(DirectCast(sender, XRTableCell), XRLabel).Summary.FormatString = "{0:#,#}"
    End Sub

    ''' <summary>
    ''' Keeps the average-size header and detail cells and the trays-per-bin total cell at width 80.
    ''' </summary>
    Private Sub GroupHeader1XrTableRowLabelCellAverageSize_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1XrTableRowLabelCellAverageSize.BeforePrint, DetailXrTableRowFieldCellAverageSize.BeforePrint, txtExportTrayPerBinTotal.BeforePrint
        DirectCast(sender, XRTableCell).WidthF = 80
    End Sub

    ''' <summary>
    ''' Keeps the variety header and detail cells and the pack-percentage total cell at width 60.
    ''' </summary>
    Private Sub GroupHeader1XrTableRowLabelCellVarietyDescription_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1XrTableRowLabelCellVarietyDescription.BeforePrint, DetailXrTableRowFieldCellVarietyDescription.BeforePrint, txtExportPackPecentageTotal.BeforePrint
        DirectCast(sender, XRTableCell).WidthF = 60
    End Sub

End Class
