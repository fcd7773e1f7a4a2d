' Builds the size and grade distribution charts for a report section from a copy of the bound
' DataTable. The constructor stores the title and whether the size chart measures TCEs or
' kilograms. RejectTrays must be set before printing, because it divides packed weight to give
' TCEs for fill-by-weight rows. Each time the group header prints, the title label is set and
' SetChartData rebinds both charts. Both charts share one grade colorizer, so a grade gets the
' same colour in each.
Imports DevExpress.XtraCharts
Imports Torvovia.Core.RadExtensions
Imports Torvovia.Interfaces


Public Class RunPackoutReportSizeDistSubEVRETO

#Region "Private members"

    Private _reportTitle As String = ""

    Private mSysArgs As ISystemArguments

    Private _chartByTces As Boolean

#End Region

#Region "Public Fields"

    Public RejectTrays As Decimal

#End Region

#Region "Constructors"

    Public Sub New(sysArgs As ISystemArguments, reportTitle As String, chartByTces As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSysArgs = sysArgs
        _reportTitle = reportTitle
        _chartByTces = chartByTces

    End Sub

#End Region

#Region "Event Handlers"

    Private Sub GroupHeader1_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint

        lblReportTitle.Text = _reportTitle

        SetChartData()

    End Sub

#End Region

#Region "Private Methods"

    Private Sub SetChartData()
        Dim xdsFieldName As String = String.Empty
        Dim xdsValueName As String
        Dim yVariable As Object
        Dim x As System.Data.EnumerableRowCollection(Of System.Data.DataRow)

        ' The table is copied so that overwriting TCEs below leaves the report's own data source
        ' unchanged.
        Dim dt As DataTable = CType(DataSource, DataTable).Copy
        For Each dr As DataRow In dt.Rows
            If CBool(dr("FillByWeight")) Then
                ' For example, a PackedWeight of 120 with RejectTrays at 12 stores 10 TCEs on the
                ' copied row.
                dr("TCEs") = dr("PackedWeight") / RejectTrays
            End If
        Next
        ' This query is deferred, so it runs again each time it is enumerated by Count and
        ' CopyToDataTable.
        x = From row In dt
            Where CBool(row("IncludeInSizeProfile"))

        Dim gradeColorizer As New KeyColorColorizer
        gradeColorizer.PaletteName = "Pastel"

        ' The colour keys come from every row, not just size-profile rows, so the grade chart's
        ' grades all have keys too.
        For Each grade As String In (From y In dt.AsEnumerable
                        Order By y("GradeCode")
                        Select NzStr(y, "GradeCode")).Distinct.ToList

            gradeColorizer.Keys.Add(grade)
        Next

        ' CopyToDataTable throws on an empty sequence, so this guard also protects that call.
        If x.Count > 0 Then

            ''''Size Dist''''
            Dim dtFilteredRows As DataTable = x.CopyToDataTable

            Dim dvFilteredRows As New DataView(dtFilteredRows)
            ' The rows are ordered by MMCountMin before grouping, and the grade ordering that
            ' follows is stable. Sizes within one grade therefore keep the order in which their
            ' smallest count first appears.
            dvFilteredRows.Sort = "MMCountMin ASC"

            If _chartByTces Then


                ' Each size takes its grade from its first row in MMCountMin order. CInt rounds
                ' each row's TCEs before summing, so 10.5 becomes 10 and 11.5 becomes 12.
                yVariable = (From row In dvFilteredRows.ToTable.AsEnumerable
                             Group By key = row("ProductSizeCode")
                       Into Group
                             Order By Group(0)("GradeCode")
                             Select ProductSizeCode = key, Grade = Group(0)("GradeCode"), TCEs = Group.Sum(Function(z) CInt(z("TCEs")))).ToList

                xdsFieldName = "ProductSizeCode"
                xrSizeDistChart.DataSource = yVariable
                xrSizeDistChart.Series(0).ArgumentDataMember = xdsFieldName
                xrSizeDistChart.Series(0).ValueDataMembers.AddRange(New String() {"TCEs"})
                xrSizeDistChart.Series(0).ColorDataMember = "Grade"
                xrSizeDistChart.Series(0).View.Colorizer = gradeColorizer
                xdsValueName = "TCEs"

            Else

                ' Weights are also rounded row by row, and a null weight counts as zero.
                yVariable = (From row In dvFilteredRows.ToTable.AsEnumerable
                             Group By key = row("ProductSizeCode")
                         Into Group
                             Order By Group(0)("GradeCode")
                             Select ProductSizeCode = key, Grade = Group(0)("GradeCode"), Kgs = Group.Sum(Function(z) CInt(NzDec(z, "PackedWeight")))).ToList

                xdsFieldName = "ProductSizeCode"
                xrSizeDistChart.DataSource = yVariable
                xrSizeDistChart.Series(0).ArgumentDataMember = xdsFieldName
                xrSizeDistChart.Series(0).ValueDataMembers.AddRange(New String() {"Kgs"})
                xrSizeDistChart.Series(0).ColorDataMember = "Grade"
                xrSizeDistChart.Series(0).View.Colorizer = gradeColorizer
                ' This label is used only in the chart title below.
                xdsValueName = "KGs"

            End If

            ''''Title''''
            xrSizeDistChart.Titles.Clear()
            Dim xTitle = New ChartTitle
            xTitle.Alignment = StringAlignment.Center
            xTitle.Dock = ChartTitleDockStyle.Top
            xTitle.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[Default]
            xTitle.Font = New System.Drawing.Font("Tahoma", 12.0!)
            xTitle.Indent = 5
            xTitle.Text = $"Size Distribution ({xdsValueName})"
            xrSizeDistChart.Titles.Add(xTitle)

        Else

            ' With no size-profile rows, the size chart is hidden rather than left empty.
            xrSizeDistChart.Visible = False

        End If

        ''''Grade Dist - kgs only ''''
        Dim grades = (From y In dt.AsEnumerable
                      Group By key = y("GradeCode")
                           Into Group
                      Order By Group(0)("GradeCode")
                      Select Grade = key, Kgs = Group.Sum(Function(z) NzDec(z, "PackedWeight"))
                      Order By Grade).ToList

        ' NzDec keeps fractional kilograms, unlike the CInt sums in the size chart. Both count a
        ' null weight as zero.
        xrGradeDistChart.DataSource = grades
        ' The grade chart always uses every row of the copy and always shows kilograms, whatever
        ' the chart mode or profile flag.
        xrGradeDistChart.Series(0).ColorDataMember = "Grade"
        xrGradeDistChart.Series(0).View.Colorizer = gradeColorizer
        xrGradeDistChart.Series(0).ArgumentDataMember = "Grade"
        xrGradeDistChart.Series(0).ValueDataMembers.AddRange(New String() {"Kgs"})

    End Sub

#End Region

End Class
