' Builds a delivery docket report over a DataTable data source. On each group header it fills the
' organisation details from the registry and the container weights and temperature recorders from
' the current row. On each group footer it takes the rows of the current despatch, merges them
' into one row per pack type, grade, size and subvariety, and binds that table to a separate
' summary report shown in the subreport. Both handlers read the data source through the Data
' property, so it must be a DataTable before printing starts.
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports System.Drawing.Printing
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces

Partial Public Class DeliveryDocketDorrotiaOnions
    Inherits Global.DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Subreport whose source is replaced with a newly built summary report every time the group
    ''' footer prints.
    ''' </summary>
    Friend WithEvents xrsrSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableCell102 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell111 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell94 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell103 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTempRecorder As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell95 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell104 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGrossMass As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell96 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell105 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMaxGrossTare As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrgAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrgPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrganisationEmail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblReportTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable7 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow26 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell78 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell79 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell80 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell81 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable8 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow27 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell82 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell83 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow28 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell84 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell85 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow29 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell86 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell87 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' System arguments used to open the registry and passed on to each summary report.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Holds the list given to the second constructor; it stays Nothing when the first constructor
    ''' is used.
    ''' </summary>
    Private Property despatchIds As List(Of Integer)


    Public Sub New(sysArgs As ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Same as the first constructor, but also keeps the despatch ids.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, despatchIds As List(Of Integer))
        InitializeComponent()
        Me.despatchIds = despatchIds
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' DirectCast throws if DataSource is unset or is not a DataTable, so both BeforePrint handlers
    ''' need the data source assigned first.
    ''' </summary>
    Private ReadOnly Property Data As DataTable
        Get
            Return DirectCast(DataSource, DataTable)
        End Get
    End Property

    ''' <summary>
    ''' Runs once per group header, so the organisation details are set again for every group.
    ''' </summary>
    Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint

        Dim reg = Registry.AppReg(Me._sysArgs)
        pbCompanyLogo.Image = reg.CompanyLogo
        lblOrgAddress1.Text = reg.OrganisationAddressOne
        lblOrgPhone.Text = "Ph: " & reg.OrganisationPhone
        lblOrganisationEmail.Text = "Email: " & reg.OrganisationEmail
        lblOrganisationName.Text = reg.OrganisationName.ToUpper()

        reg = Nothing

        ' Skips the row-based fields when the table is empty, because GetCurrentColumnValue has no
        ' current row to read then.
        If Data.Rows.Count > 0 Then

            Dim grossMass As Decimal = CDec(GetCurrentColumnValue("ContainerGrossWeight"))
            Dim maxGrossTare As Decimal = CDec(GetCurrentColumnValue("ContainerTareWeight"))


            ' The "#,0.00" format adds thousands separators and two decimals, so 12345.6 prints as
            ' "12,345.60".
            lblGrossMass.Text = Format(grossMass, "#,0.00")
            lblMaxGrossTare.Text = Format(maxGrossTare, "#,0.00")
            ' With TempRecorder2 empty, only the first recorder and a trailing space are shown;
            ' otherwise the second recorder follows after a comma.
            lblTempRecorder.Text = CStr(GetCurrentColumnValue("TempRecorder1")) & " " &
                                   If(CStr(GetCurrentColumnValue("TempRecorder2")) = "", "", ", " & CStr(GetCurrentColumnValue("TempRecorder2")))
        End If
    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter1.BeforePrint
        ' Clone copies the schema but no rows, so when Data is empty the subreport gets an empty
        ' table with the same columns.
        Dim agg = Data.Clone()


        If Data.Rows.Count > 0 Then
            ' Keeps only the rows whose DespatchRef matches the current row. CopyToDataTable makes
            ' new rows, so the edits below do not change Data.
            Dim filteredData = (From x In Data Where CStr(x("DespatchRef")) = CStr(GetCurrentColumnValue("DespatchRef"))).CopyToDataTable

            ' Groups the despatch rows by a composite anonymous key, so each distinct combination
            ' of these four codes becomes one summary row.
            For Each item In filteredData.AsEnumerable.GroupBy(Function(x) New With {Key .packType = CStr(x("PackTypeCode")), Key .grade = CStr(x("GradeDescription")), Key .size = CStr(x("ProductSizeCode")), Key .subvariety = CStr(x("SubVarietyCode"))})
                ' The first row of each group stands in for the whole group. Its PalletNumber
                ' becomes the count of distinct pallets: rows on P1, P1 and P2 give "2".
                item(0)("PalletNumber") = CStr(item.Select(Function(y) y("PalletNumber")).Distinct().Count())
                ' For those same three rows with quantities 10, 5 and 7, Quantity becomes 22; Kgs
                ' is summed the same way.
                item(0)("Quantity") = item.Sum(Function(y) CDec(y("Quantity")))
                item(0)("Kgs") = item.Sum(Function(y) CDec(y("Kgs")))
                ' Copies the values of the merged row into agg, so the summary rows keep the
                ' schema of Data.
                agg.Rows.Add(item(0).ItemArray)
            Next
        End If

        ' A new summary report is created on every footer print, so each despatch gets its own
        ' merged table.
        Dim rpt = New DeliveryDocketDorrotiaOnionsSub(_sysArgs)
        rpt.DataSource = agg
        xrsrSummary.ReportSource = rpt
    End Sub
End Class
