' Fills the combined packout report's page header, group header and footer from its bound
' DataTable and from packrun records. The page header sums up supplier, produce, variety and run
' dates, and shows a "Mixed" label when the rows disagree. The footer first fills the size and
' grade charts. It then totals tipped quantity and in-weight over the packrun ids and derives
' per-tipped-unit figures. Last, it attaches a bin summary subreport for pack-type runs.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Linq
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI

Partial Public Class RunPackoutReportEVRETOCombined
    Inherits DevExpress.XtraReports.UI.XtraReport
    Implements CombinedPackoutReportFactory.ICombinedPackoutReport

    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents tableRowRepackLosses As DevExpress.XtraReports.UI.XRTableRow


    ''' <summary>
    ''' Opens one Packrun record per id in _packrunIds, so the totals come from stored records
    ''' rather than from the report rows.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint

        SetChartData()

        Dim totalTes = 0
        Dim totalInWeight As Decimal = 0


        For Each runid In _packrunIds
            Dim packrun As New Packrun
            packrun.OpenRecord(runid)
            totalTes += packrun.TippedQuantity
            totalInWeight += packrun.Inweight
        Next

        Me.XrTableCell36.Text = totalTes
        Me.lblTotal.Text = totalTes


        ' Guards the division: in-weight 1,250 over 500 tipped gives "2.50", and zero tipped shows
        ' "0.00".
        If totalTes <> 0 Then
            Me.XrTableCell33.Text = Format(totalInWeight / totalTes, "#,0.00")
        Else
            Me.XrTableCell33.Text = "0.00"
        End If

        Me.XrTableCell24.Text = Format(totalInWeight, "#,0.00")

        ' The cast requires the report to be bound to a DataTable, and only rows whose
        ' GradeDescription is exactly "Class 1" count.
        Dim class1Rows = From x In CType(Me.DataSource, DataTable)
                Where "Class 1" = CStr(x("GradeDescription"))

        If class1Rows.Count > 0 AndAlso totalTes > 0 Then
            ' Class-1 ProductTCEs summed and divided by tipped total, e.g. 400 over 500 gives
            ' "0.80".
            XrTableCell2.Text = Format(CDec(class1Rows.Sum(Function(y) CInt(y("ProductTCEs")))) / totalTes, "#,0.00")
        Else
            Me.XrTableCell2.Text = 0.0
        End If

        ' Reads _packoutReportDt, a separate table from DataSource, keeping only rows whose
        ' PackrunTypeID is Pack.
        Dim dtPacks As IEnumerable(Of DataRow) = From row As DataRow In Me._packoutReportDt
                                            Where row("PackrunTypeID") = Enumerators.PackrunTypeIndex.Pack

        ' Distinct, so each pack run is passed once to the bin summary.
        Dim dtId As IEnumerable(Of Integer) = From x In dtPacks Select CInt(x("PackrunId")) Distinct
        Dim holdbinsummary As New PackoutBinSummary(_sysArgs, dtId)

        ' The subreport is hidden when the summary yields no data table or an empty one, instead
        ' of printing a blank section.
        If holdbinsummary.DataSource Is Nothing OrElse CType(holdbinsummary.DataSource, DataTable).Rows.Count = 0 Then
            Me.xrSubBinSummary.Visible = False
        Else
            Me.xrSubBinSummary.ReportSource = holdbinsummary
        End If

        ' The repack losses row is hidden on every footer print.
        tableRowRepackLosses.Visible = False
    End Sub

    ''' <summary>
    ''' Each label takes the first row's value only when all rows agree; First needs at least one
    ''' row.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint

        Dim packrunTable = CType(Me.DataSource, DataTable).AsEnumerable()

        'Supplier
        If (From x In packrunTable Select x("SupplierCode")).Distinct.Count > 1 Then
            Me.lblSupplier.Text = "Mixed supplier"
        Else
            Me.lblSupplier.Text = String.Format("{0} - {1}", _
                                                  (From x In packrunTable Select x("SupplierCode")).First, _
                                                  (From x In packrunTable Select x("SupplierDescription")).First)

            ' DBNull address parts print as blank labels.
            If IsDBNull((From x In packrunTable Select x("EntityName")).First) Then
                Me.lblSupplierAddress1.Text = ""
            Else
                Me.lblSupplierAddress1.Text = (From x In packrunTable Select x("EntityName")).First()
            End If

            If IsDBNull((From x In packrunTable Select x("MailingAddress1")).First) Then
                Me.lblSupplierAddress2.Text = ""
            Else
                Me.lblSupplierAddress2.Text = (From x In packrunTable Select x("MailingAddress1")).First()
            End If

            If IsDBNull((From x In packrunTable Select x("MailingAddress2")).First) Then
                Me.lblSupplierAddress3.Text = ""
            Else
                Me.lblSupplierAddress3.Text = (From x In packrunTable Select x("MailingAddress2")).First()
            End If
        End If

        'Produce
        If (From x In packrunTable Select x("ProduceDescription")).Distinct.Count > 1 Then
            Me.lblProduce.Text = "Mixed Produce"
        Else
            Me.lblProduce.Text = (From x In packrunTable Select x("ProduceDescription")).First
        End If

        'Varieties
        If (From x In packrunTable Select x("VarietyDescription")).Distinct.Count > 1 Then
            Me.lblVarieties.Text = "Mixed Variety"
        Else
            Me.lblVarieties.Text = (From x In packrunTable Select x("VarietyDescription")).First
        End If

        ' Run date range spans the earliest and latest StartDateTime across all rows.
        Dim min = (From x In packrunTable Select CType(x("StartDateTime"), Date)).Min()
        Dim max = (From x In packrunTable Select CType(x("StartDateTime"), Date)).Max()

        Me.lblRunDate.Text = min.ToShortDateString & " - " & max.ToShortDateString

        packrunTable = Nothing

    End Sub


    ''' <summary>
    ''' Attached to GroupHeader3; the IsWaste flag of the current row picks the column heading.
    ''' </summary>
    Private Sub GroupHeader4_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader3.BeforePrint

        If CBool(GetCurrentColumnValue("IsWaste")) Then
            XrTableCell13.ForeColor = Color.White
            XrTableCell14.Text = "Weight"
        Else
            XrTableCell13.ForeColor = Color.Black
            XrTableCell14.Text = "T/Es"
        End If
    End Sub


    ''' <summary>
    ''' Chart filling is delegated to PackoutChartData using the same bound table as the footer
    ''' totals.
    ''' </summary>
    Private Sub SetChartData()
        PackoutChartData.SetChartData(xrSizeDistChart, xrGradeDistChart, CType(Me.DataSource, DataTable))
    End Sub

End Class
