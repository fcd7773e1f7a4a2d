' Builds a per-supplier pack period summary report from a DataTable bound as its DataSource.
' Before printing, it collapses the source rows into one row per supplier, with tray, export tray,
' tipped bin, average size and percentage figures, plus one text column for each extra grade the
' caller passes in. The constructor adds header, detail and totals cells for those grades, bound
' to "Grade_<id>" columns that only the report BeforePrint handler creates. Report totals live in
' fields: they are reset at the start of each print, built up while rows are summarised and while
' detail bands print, and written out by the footer handler.
Imports DevExpress.XtraReports.UI
Imports DorleZa
Imports Torvovia.Core
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Diagnostics.CodeAnalysis


Public Class PackPeriodSummay

    Private _totalTrays As Decimal
    Private _exportTraysTotal As Decimal
    Private _exportAverageSizeTotal As Decimal
    Private _tippedBinTotal As Decimal
    Private _exportPackPercentageTotal As Decimal
    ''' <summary>
    ''' Loaded from the registry; when empty, every tray counts as an export tray.
    ''' </summary>
    Private _exportGradeIds As List(Of Object)
    Private _additionalGradeIds As List(Of Object)
    ''' <summary>
    ''' Width applied to each added grade cell at print time, kept between 50 and 150.
    ''' </summary>
    Private _cellWidth As Decimal
    Private _binForPack As Integer
    ''' <summary>
    ''' These three are filled row by row in Detail_BeforePrint and read in
    ''' ReportFooter_BeforePrint.
    ''' </summary>
    Private _totalAtBin As Integer
    Private _AverageAtBin As Decimal
    Private _totalRows As Integer
    ''' <summary>
    ''' The original rows, kept so a repeat print can rebuild the summary from them.
    ''' </summary>
    Private _sourceTable As DataTable
    ''' <summary>
    ''' The table this report last set as DataSource, compared by reference to detect a repeat run.
    ''' </summary>
    Private _summaryTable As DataTable


    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, szReportTitle As String, ByVal additionalGradeIds As List(Of Object))
        MyBase.New(sysargs, szReportTitle)

        ' This call is required by the designer.
        InitializeComponent()
        _exportGradeIds = Registry.AppReg(mSysArgs).ReportingExportGradeIds
        _additionalGradeIds = additionalGradeIds

        ' Each Grade record is opened only to read its code and description.
        Dim agrades As New List(Of Grade)
        For Each agradeid In additionalGradeIds
            Dim gradeRecord As New Grade(sysargs)
            gradeRecord.OpenRecord(agradeid)
            agrades.Add(gradeRecord)
        Next

        ' A single summary instance is shared by every added detail cell.
        Dim grSum As New XRSummary
        grSum.FormatString = "{0:#,#}"


        Dim additionalCells = New List(Of XRTableCell)
        If additionalGradeIds.Count > 0 Then
            ' Splits 330 units across the grades, so 4 grades give 82.5; 2 grades give 165,
            ' clamped to 150; 10 give 33, raised to 50.
            _cellWidth = 330 / additionalGradeIds.Count
        End If

        If _cellWidth < 50 Then
            _cellWidth = 50
        End If
        If _cellWidth > 150 Then
            _cellWidth = 150
        End If

        Dim availableWidth = PageWidth - (Margins.Left + Margins.Right + GroupHeader1LabelTable0.LocationF.X)
        Dim insertleft As Boolean
        ' Each cell goes directly right of the AverageSize cell and pushes earlier ones further
        ' right, so descending insertion leaves the grades ascending left to right.
        For Each agrade In agrades.OrderByDescending(Function(g) g.GradeCode)
            insertleft = If(availableWidth < GroupHeader1LabelTable0.WidthF + GroupHeader1XrTableRowLabelCellAverageSize.WidthF, True, insertleft)

            Dim addedcell As XRTableCell() = GroupHeader1LabelTable0.InsertColumnToRight(GroupHeader1XrTableRowLabelCellAverageSize, True)
            addedcell(0).Text = agrade.GradeDescription & " Trays"
            addedcell(0).Font = GroupHeader1XrTableRowLabelCellMmCountMin.Font
            addedcell(0).TextAlignment = GroupHeader1XrTableRowLabelCellMmCountMin.TextAlignment
            addedcell(0).Borders = GroupHeader1XrTableRowLabelCellMmCountMin.Borders
            AddHandler addedcell(0).BeforePrint, AddressOf addedCell_BeforePrint
            additionalCells.Add(addedcell(0))

            addedcell = DetailFieldTable0.InsertColumnToRight(DetailXrTableRowFieldCellAverageSize, True)
            addedcell(0).Font = DetailXrTableRowFieldCellProductSizeCode.Font
            addedcell(0).TextAlignment = DetailXrTableRowFieldCellProductSizeCode.TextAlignment
            addedcell(0).Borders = DetailXrTableRowFieldCellProductSizeCode.Borders
            ' The binding field must match the "Grade_" column name built in
            ' PackPeriodSummay_BeforePrint.
            addedcell(0).DataBindings.Add(New XRBinding("Text", Nothing, String.Format("Grade_{0}", agrade.ID.ToString), "{0:#,#}"))
            addedcell(0).Summary = grSum
            AddHandler addedcell(0).BeforePrint, AddressOf addedCell_BeforePrint
            additionalCells.Add(addedcell(0))

            addedcell = XrTableTotals.InsertColumnToRight(txtExportTrayPerBinTotal, True)
            addedcell(0).Font = XrTableCell5.Font
            addedcell(0).TextAlignment = XrTableCell5.TextAlignment
            addedcell(0).DataBindings.Add(New XRBinding("Text", Nothing, String.Format("Grade_{0}", agrade.ID.ToString)))
            ' The totals cell sums the same grade column over each group.
            addedcell(0).Summary = New XRSummary(SummaryRunning.Group, SummaryFunc.Sum, "{0:#,#}")
            AddHandler addedcell(0).BeforePrint, AddressOf addedCell_BeforePrint
            additionalCells.Add(addedcell(0))

        Next


    End Sub




    Private Sub PackPeriodSummay_BeforePrint(sender As Object, e As PrintEventArgs) Handles Me.BeforePrint
        ' THis sets the tipped bin count to the total number of bins or Packrun that occured in a period.
        _binForPack = Registry.AppReg(mSysArgs).AvgBinForPackPeriod
        ' With no bins-per-pack setting, the two per-bin columns are removed from the header,
        ' detail and totals tables.
        If _binForPack = 0 Then
            GroupHeader1LabelTable0.DeleteColumn(XrXPerBin1)
            GroupHeader1LabelTable0.DeleteColumn(XrXPerBin2)
            DetailFieldTable0.DeleteColumn(XrTrayAtBin)
            DetailFieldTable0.DeleteColumn(XrPackAtBin)

            XrTableTotals.DeleteColumn(XrBinHold1)
            XrTableTotals.DeleteColumn(XrBinHold2)

            GroupHeader1XrTableRowLabelCellVarietyDescription.Borders = DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right Or DevExpress.XtraPrinting.BorderSide.Bottom
        Else
            XrXPerBin1.Text = "at " & _binForPack.ToString & "/bin"
            XrXPerBin2.Text = "at " & _binForPack.ToString & "/bin"

            GroupHeader1XrTableRowLabelCellVarietyDescription.Borders = DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom
        End If

        Dim dt = DirectCast(DataSource, DataTable)
        ' A repeat run summarises the original rows again rather than the summary it produced.
        If _summaryTable IsNot Nothing AndAlso dt Is _summaryTable Then dt = _sourceTable
        ' The running totals are reset here, so each print starts from zero.
        _sourceTable = dt
        _totalTrays = 0D
        _exportTraysTotal = 0D
        _tippedBinTotal = 0D
        _totalAtBin = 0
        _AverageAtBin = 0D
        _totalRows = 0

        ' Clone copies only the schema, with no rows; the grade columns are added untyped.
        Dim dt2 = dt.Clone

        For Each addedGradeId In _additionalGradeIds
            dt2.Columns.Add(New DataColumn("Grade_" & addedGradeId.ToString))

        Next

        'Group the returned data by supplier to get bins and calculate totals for trays and export trays
        Dim billGroup = From row In dt Group By SupplierCode = row.NzStr("SupplierCode") Into g = Group
        For Each bill In billGroup
            Dim drHdr = dt2.NewRow
            ' Pack runs are grouped so that tipped bins are taken once per pack run rather than
            ' once per row.
            Dim rowPackRunGroup = From row In bill.g.AsEnumerable() Group By PackRunId = row.NzInt("PackrunId") Into h = Group
            Dim tippedBin As Integer = 0

            Dim exportTrays As Decimal = 0D
            Dim totaltrays = bill.g.Sum(Function(row) row.NzDec("Trays"))

            ' The view covers only this supplier's rows; its filter is reused for the additional
            ' grades below.
            Dim dvExport As New DataView(bill.g.CopyToDataTable)
            If _exportGradeIds.Count > 0 Then
                dvExport.RowFilter = String.Format("GradeId IN ({0})", String.Join(",", _exportGradeIds.ToArray))
                Try
                    exportTrays = dvExport.ToTable.AsEnumerable.Sum(Function(row) row.NzDec("Trays"))
                Catch ex As Exception
                    ' If the filter or sum throws, all of the supplier's trays count as export
                    ' trays.
                    exportTrays = totaltrays
                End Try
            Else
                'Export grades isn't set up so I'm using all total trays
                exportTrays = totaltrays
            End If


            ' Columns that are not overwritten below keep the values of the supplier's first
            ' source row.
            drHdr.ItemArray = bill.g(0).ItemArray
            For Each rowPackRun In rowPackRunGroup
                ' Only the first row of each pack run supplies TippedBins.
                tippedBin = tippedBin + rowPackRun.h(0).NzInt("TippedBins")
            Next

            drHdr("TippedBins") = tippedBin
            drHdr("Trays") = totaltrays
            drHdr("ExportTrays") = exportTrays
            drHdr("AverageSize") = CalculateExportAverageSize(dvExport, exportTrays)
            ' For example, 120 export trays out of 150 give 80; when the total is zero the divisor
            ' becomes 1.
            drHdr("ExportPackPercentage") = (exportTrays / If(totaltrays = 0, 1, totaltrays)) * 100

            If tippedBin = 0 Then
                drHdr("ExportTraysPerBin") = 0
            Else
                drHdr("ExportTraysPerBin") = exportTrays / If(tippedBin = 0, 1, tippedBin)
            End If

            'Now deal with the additional grades.
            For Each addedGradeId In _additionalGradeIds
                ' Assigning RowFilter replaces the export-grade filter, so each grade is summed
                ' over all of the supplier's rows.
                dvExport.RowFilter = String.Format("GradeId = ({0})", addedGradeId)
                Dim trayTotal As Decimal
                Try
                    trayTotal = dvExport.ToTable.AsEnumerable.Sum(Function(row) row.NzDec("Trays"))
                Catch ex As Exception
                    trayTotal = 0
                End Try
                ' Stored as formatted text, so 1234 is written as "1,234".
                drHdr(String.Format("Grade_{0}", addedGradeId.ToString)) = trayTotal.ToString("n0")
            Next


            dt2.Rows.Add(drHdr)
            _totalTrays += totaltrays
            _exportTraysTotal += exportTrays
            _tippedBinTotal += tippedBin
        Next

        ' This must run after the loop, because it divides by the _exportTraysTotal accumulated
        ' there.
        _exportAverageSizeTotal = CalculateTotalExportAverageSize(dt)

        ' The report then prints from the summary rows; the source table stays in _sourceTable.
        DataSource = dt2
        _summaryTable = dt2
    End Sub

    ''' <summary>
    ''' Returns the tray-weighted mean MMCount. For example, 60 trays at 80 and 40 trays at 100, out
    ''' of 100, give 0.6 × 80 + 0.4 × 100 = 88. Any exception returns 0.
    ''' </summary>
    Private Function CalculateExportAverageSize(exportDv As DataView, totalExportTrays As Decimal) As Decimal
        Dim averageSize As Decimal = 0D
        Try
            For Each row As DataRow In exportDv.ToTable.Rows
                Dim dec As Decimal = 0D
                dec = row.NzDec("Trays") / If(totalExportTrays = 0, 1, totalExportTrays)
                averageSize = averageSize + row.NzInt("MMCount") * dec
            Next
            CalculateExportAverageSize = averageSize
        Catch ex As Exception
            CalculateExportAverageSize = 0
        End Try
    End Function

    Private Function CalculateTotalExportAverageSize(dt As DataTable) As Decimal
        ' We can use the data table to filter out the export grades
        Dim dv As New DataView(dt)
        ' Without export grades the whole table is used, which matches exportTrays equalling total
        ' trays in that case.
        If _exportGradeIds.Count > 0 Then
            dv.RowFilter = String.Format("GradeId IN ({0})", String.Join(",", _exportGradeIds.ToArray))
        End If
        CalculateTotalExportAverageSize = CalculateExportAverageSize(dv, _exportTraysTotal)

    End Function

    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        txtExportAverageSizeTotal.Text = _exportAverageSizeTotal.ToString("n1")
        ' These totals are written only when their divisor is positive; otherwise the cell keeps
        ' its designer text.
        If _tippedBinTotal > 0 Then
            txtExportTrayPerBinTotal.Text = (_exportTraysTotal / If(_tippedBinTotal = 0, 1, _tippedBinTotal)).ToString("n1")
        End If
        If _totalTrays > 0 Then
            txtExportPackPecentageTotal.Text = ((_exportTraysTotal / If(_totalTrays = 0, 1, _totalTrays)) * 100).ToString("n1")
        End If

        If _binForPack > 0 Then
            XrBinHold1.Text = String.Format("{0:n0}", _totalAtBin)
            ' This averages the per-row ratios rather than taking one overall ratio, so rows at
            ' 0.8 and 0.6 show "70.00%". It depends on every Detail band having printed first.
            XrBinHold2.Text = String.Format("{0:p2}", _AverageAtBin / If(_totalRows = 0, 1, _totalRows))
        End If


    End Sub

    ''' <summary>
    ''' Shared by all the added grade cells, so width and format are applied when each one prints.
    ''' </summary>
    Public Sub addedCell_BeforePrint(sender As Object, e As PrintEventArgs)
        CType(sender, XRTableCell).WidthF = _cellWidth
        CType(sender, XRTableCell).Summary.FormatString = "{0:#,#}"
    End Sub


    ''' <summary>
    ''' Fixes these cells at width 87 each time they print, whatever width the added grade columns
    ''' take.
    ''' </summary>
    Private Sub GroupHeader1XrTableRowLabelCellAverageSize_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles DetailXrTableRowFieldCellAverageSize.BeforePrint, GroupHeader1XrTableRowLabelCellAverageSize.BeforePrint, txtExportTrayPerBinTotal.BeforePrint
        CType(sender, XRTableCell).WidthF = 87
    End Sub

    ''' <summary>
    ''' Fixes these cells at width 77 each time they print.
    ''' </summary>
    Private Sub GroupHeader1XrTableRowLabelCellVarietyDescription_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles DetailXrTableRowFieldCellVarietyDescription.BeforePrint, GroupHeader1XrTableRowLabelCellVarietyDescription.BeforePrint, txtExportPackPecentageTotal.BeforePrint
        CType(sender, XRTableCell).WidthF = 77
    End Sub

    Private Sub Detail_BeforePrint(sender As Object, e As PrintEventArgs) Handles Detail.BeforePrint
        If _binForPack > 0 Then
            Dim tippedBin As Decimal = CType(GetCurrentColumnValue("TippedBins"), Decimal)
            Dim exportTrays As Decimal = CType(GetCurrentColumnValue("ExportTrays"), Decimal)
            ' For example, 12 tipped bins at 40 per bin give 480 trays; 432 export trays then give
            ' 0.9, shown as "90.00%".
            Dim trayAtBin = Math.Round(tippedBin * _binForPack)
            _totalAtBin += trayAtBin
            Dim averageAtBin As Decimal
            ' Rows with no trays at bin add 0 to the ratio sum but still count in _totalRows,
            ' which lowers the footer average.
            If trayAtBin <> 0 Then
                averageAtBin = exportTrays / trayAtBin
            End If
            _AverageAtBin += averageAtBin
            _totalRows += 1
            XrTrayAtBin.Text = String.Format("{0:n0}", trayAtBin)
            XrPackAtBin.Text = String.Format("{0:p2}", averageAtBin)
        Else
            XrTrayAtBin.Text = ""
            XrPackAtBin.Text = ""
        End If

    End Sub

End Class
