' Fills one grade group of a packrun summary subreport with two sets of totals: units, TCEs and
' kilograms for the current packrun, then the same figures over every year-to-date row of that
' grade, plus the grade's share of all year-to-date packed weight. The constructor stores the
' year-to-date table and the packrun id. The report's BeforePrint binds that table when the caller
' has bound nothing, and each group header then filters and sums its rows. Weight-filled rows get
' their TCEs from ReportHelper.WeightFilledTces, while other rows sum their stored ProductTCEs.
Imports System.Windows.Forms
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports Torvovia.Core.RadExtensions
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects.StaticDataCriteria
Imports Torvovia.Core
Imports Torvovia.Reporting
Imports DorleZa.Interfaces.Packrun
Imports DorleZa.RegistryWrappers
Imports System.Data.SqlClient
Imports System.Data.Common

Partial Public Class PackrunSummaryYTDSub
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Passed to ReportHelper for the weight-filled TCE and packout weight lookups.
    ''' </summary>
    Private mSysArgs As ISystemArguments

    ''' <summary>
    ''' Year-to-date rows, used as the fallback DataSource and as the pool for the grade totals and
    ''' the percentage.
    ''' </summary>
    Private _ytdData As DataTable

    Private _rejectTrays As Decimal

    ''' <summary>
    ''' Holds only the constructor's packrun id; the group header keeps only rows whose PackrunId is
    ''' in this list when it builds the current-packrun totals.
    ''' </summary>
    Private _packrunIds As List(Of Integer)

    ''' <summary>
    ''' The current-packrun labels and the year-to-date labels are all set by
    ''' GroupHeader1_BeforePrint each time a group prints.
    ''' </summary>
    Friend WithEvents lblUnits As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblKgs As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdUnits As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdTce As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdKg As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdPercentage As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Summary over year-to-date rows that the caller has already fetched; packrunId picks the
    ''' current-run rows among them. The caller binds the same rows as DataSource.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal ytdData As DataTable, ByVal packrunId As Integer)
        InitializeComponent()
        mSysArgs = sysArgs
        _ytdData = ytdData
        _packrunIds = New List(Of Integer) From {packrunId}
    End Sub

    ''' <summary>
    ''' The caller binds the year-to-date rows as DataSource; where it has not, the report prints
    ''' the rows it was handed.
    ''' </summary>
    Private Sub PackrunSummaryYTDSub_BeforePrint(sender As Object, e As PrintEventArgs) Handles Me.BeforePrint
        ' The group header casts DataSource to DataTable, so a report left without one still has
        ' rows to filter.
        If Me.DataSource Is Nothing Then Me.DataSource = _ytdData
    End Sub

    Private Sub GroupHeader1_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim lGradeCode As String = ""
        Dim lPlantingCode As String = ""

        ' GetCurrentColumnValue reads the row the report is on, so the filters below match the
        ' grade of the group being printed.
        lGradeCode = Me.GetCurrentColumnValue("GradeCode")
        lPlantingCode = Me.GetCurrentColumnValue("PlantingCode")

        ' get current promise
        Dim currentYTD = From w As DataRow In DirectCast(Me.DataSource, DataTable)
                         Where w("GradeCode") = GetCurrentColumnValue("GradeCode") AndAlso _packrunIds.Contains(CInt(w("PackrunId")))

        Dim cpm = From s As DataRow In _ytdData
                  Select s.NzDec("PackedWeight")

        Dim c = cpm.Sum()

        Dim currentPackrun = (From s As DataRow In currentYTD
                              Select s.NzDec("PackedWeight")).Sum()

        Dim tmpTces As Decimal = 0
        Dim tmpKgs As Decimal = 0
        Dim tmpUnits As Decimal = 0

        ' Rows split by their FillByWeight value. Each group shares one key, so its first row
        ' decides the branch. For example, two weight-filled rows and one other row give two
        ' groups whose TCEs are added together.
        For Each grp As IGrouping(Of Object, DataRow) In currentYTD.GroupBy(Function(x) x("FillByWeight"))
            If CBool(grp(0)("FillByWeight")) = True Then

                _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(mSysArgs, GetCurrentColumnValue("PackrunId"))

                Dim currentWeight = (From x In grp Select x.NzDec("PackedWeight")).Sum()
                ' Each packrun's weight is divided by that packrun's own packout product weight.
                Dim tces = ReportHelper.WeightFilledTces(mSysArgs, grp)

                tmpTces += tces
                tmpKgs += currentWeight

                tmpUnits += (From s In grp Select s.NzDec("PackedQuantity")).Sum()
            Else
                ' Counted units still carry a TCE figure per row, so it is summed directly;
                ' ProductTCEs of 3 and 4 give 7.
                Dim currentWeight = (From x In grp Select x.NzDec("PackedWeight")).Sum()

                Dim tces = (From y In grp Select y.NzDec("ProductTCEs")).Sum()

                tmpTces += tces
                tmpKgs += currentWeight

                tmpUnits += (From s In grp Select s.NzDec("PackedQuantity")).Sum()
            End If
        Next

        lblTces.Text = Format(tmpTces, "#,0.00")
        lblKgs.Text = Format(tmpKgs, "#,0.00")
        ' A zero unit total prints blank rather than "0.00"; other values format with grouping, so
        ' 1234.5 shows as "1,234.50".
        lblUnits.Text = If(tmpUnits = 0, "", Format(tmpUnits, "#,0.00"))

        ' get yearly promise amount including current
        Dim ytdFiltered = From w As DataRow In _ytdData
                          Where w("GradeCode") = GetCurrentColumnValue("GradeCode")

        ' allPackouts covers every grade in the table, while ytdGram covers only this grade,
        ' across all packruns.
        Dim allPackouts = (From s As DataRow In _ytdData Select s.NzDec("PackedWeight")).Sum()
        Dim ytdGram = (From s In ytdFiltered Select s.NzDec("PackedWeight")).Sum()
        ' The accumulators are reused, so they are zeroed here; otherwise the current-packrun
        ' figures would be added into the year-to-date totals.
        tmpTces = 0
        tmpKgs = 0
        tmpUnits = 0

        ' Same split as above, but over every year-to-date row of the grade rather than only the
        ' current packrun.
        For Each grp As IGrouping(Of Object, DataRow) In ytdFiltered.GroupBy(Function(x) x("FillByWeight"))
            If CBool(grp(0)("FillByWeight")) = True Then

                _rejectTrays = ReportHelper.GetDalvatroPackoutProductWeight(mSysArgs, GetCurrentColumnValue("PackrunId"))

                Dim currentWeight = (From x In grp Select x.NzDec("PackedWeight")).Sum()
                ' Each packrun's weight is divided by that packrun's own packout product weight.
                Dim tces = ReportHelper.WeightFilledTces(mSysArgs, grp)

                tmpTces += tces
                tmpKgs += currentWeight

                tmpUnits += (From s In grp Select s.NzDec("PackedQuantity")).Sum()
            Else
                Dim currentWeight = (From x In grp Select x.NzDec("PackedWeight")).Sum()

                Dim tces = (From y In grp Select y.NzDec("ProductTCEs")).Sum()

                tmpTces += tces
                tmpKgs += currentWeight

                tmpUnits += (From s In grp Select s.NzDec("PackedQuantity")).Sum()
            End If
        Next

        lblYtdUnits.Text = If(tmpUnits = 0, "", Format(tmpUnits, "#,0.00"))
        lblYtdTce.Text = Format(tmpTces, "#,0.00")
        lblYtdKg.Text = Format(tmpKgs, "#,0.00")

        ' The grade's share of all packed weight; 250 kg of this grade out of 1000 kg in total
        ' prints "25.00".
        lblYtdPercentage.Text = Format((ytdGram / allPackouts) * 100, "0.00")
    End Sub

    ''' <summary>
    ''' Runs both loaders every time the footer prints, in this order.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter2.BeforePrint
        LoadPackrunSummaryData()
        LoadYTDSummary()
    End Sub
End Class
