Imports System.Data
Imports System.Drawing
Imports System.Dynamic
Imports System.IO
Imports DevExpress.XtraReports.UI
Imports Torvovia.Reporting
Imports Torvovia.Reporting.Factories
Imports Xunit

''' <summary>
''' The report that the grid and query exports to PDF build from whatever data they hold: the
''' factory turns the data's columns into a header and a detail line, sized from the headings and
''' the first 50 rows, and the options choose orientation, table or label layout and the source kind.
''' </summary>
Public Class ReportFactoryTests

    Public Class PalletLine
        Public Property Pallet_Number As String
        Public Property Cartons As Integer
    End Class

    Private Shared Function Lines(rep As XtraReport) As List(Of String)
        Using ms As New MemoryStream()
            rep.ExportToText(ms)
            Return System.Text.Encoding.UTF8.GetString(ms.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).ToList()
        End Using
    End Function

    ''' <summary>One-line size of a text in the factory's font (Arial 9), capped at the printable width.</summary>
    Private Shared Function Measure(rep As XtraReport, text As String) As SizeF
        Dim format = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
        format.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        Using g = Graphics.FromImage(New Bitmap(1, 1)), f As New Font("Arial", 9.0F, FontStyle.Regular)
            Return g.MeasureString(text, f, rep.PageWidth - (rep.Margins.Left + rep.Margins.Right), format)
        End Using
    End Function

    <Fact>
    Public Sub ADataSetExportsItsFirstTableAsAHeaderAndOneLinePerRowSizedFromHeadingsAndTheFirstFiftyRows()
        Dim dt As New DataTable("Packout")
        dt.Columns.Add("Order_Date", GetType(String))
        dt.Columns.Add("Grower", GetType(String))
        dt.Columns.Add("Notes", GetType(String))
        For i As Integer = 1 To 50
            dt.Rows.Add("2024-03-01", If(i = 7, "Ngaio Orchards Ltd", "Kiwi"), DBNull.Value)
        Next
        ' Row 51 lies beyond the sample, so its long value must not widen the column.
        dt.Rows.Add("2024-03-02", "A grower name far longer than any sampled one", DBNull.Value)
        Dim ds As New DataSet()
        ds.Tables.Add(dt)
        ds.Tables.Add("Extra").Columns.Add("NotBound", GetType(String))

        ' As ExporterFactory.DataTableToPdf / DataSetToPdf call it.
        Dim rep = New ReportFactory().CreateReport(ds, New CreateReportOptions())

        Assert.True(rep.Landscape)
        Assert.Equal("Packout", rep.DataMember)
        Dim header = CType(rep.Bands(BandKind.PageHeader).Controls(0), XRTable)
        Dim detail = CType(rep.Bands(BandKind.Detail).Controls(0), XRTable)
        Dim headerCells = header.Rows(0).Cells.Cast(Of XRTableCell)().ToList()
        Dim detailCells = detail.Rows(0).Cells.Cast(Of XRTableCell)().ToList()
        Assert.Equal({"Order Date", "Grower", "Notes"}, headerCells.Select(Function(c) c.Text).ToArray())
        Assert.Equal({"Order_Date", "Grower", "Notes"}, detailCells.Select(Function(c) c.DataBindings(0).DataMember).ToArray())

        ' Width = widest heading word or sampled value + 12; an all-null column takes its heading.
        Dim expected = {Math.Max(Measure(rep, "Order").Width, Math.Max(Measure(rep, "Date").Width, Measure(rep, "2024-03-01").Width)) + 12.0F,
                        Measure(rep, "Ngaio Orchards Ltd").Width + 12.0F,
                        Measure(rep, "Notes").Width + 12.0F}
        For i As Integer = 0 To 2
            Assert.Equal(expected(i), headerCells(i).WidthF, 2)
            Assert.Equal(expected(i), detailCells(i).WidthF, 2)
        Next
        Assert.Equal(expected.Sum() + 3 * 4.0F, detail.WidthF, 2)
        Assert.Equal(expected.Sum() + 3 * 4.0F, header.WidthF, 2)
        ' "Order_Date" wraps to one word per line, so the header is two lines high.
        Assert.Equal(Measure(rep, "Order").Height + Measure(rep, "Date").Height, header.HeightF, 2)

        Dim output = Lines(rep)
        Assert.Equal("Order Date" & vbTab & "Grower" & vbTab & "Notes", output(0))
        Assert.Equal(52, output.Count)
        Assert.Equal("2024-03-01" & vbTab & "Ngaio Orchards Ltd" & vbTab, output(7))
        Assert.Equal("2024-03-02" & vbTab & "A grower name far longer than any sampled one" & vbTab, output(51))
        Assert.DoesNotContain(output, Function(l) l.Contains("NotBound"))
    End Sub

    <Fact>
    Public Sub OptionsChoosePortraitAndAbuttingLabelsAndRefuseAChartForNonTableData()
        Dim dt As New DataTable("Bins")
        dt.Columns.Add("Block_Code", GetType(String))
        dt.Columns.Add("Bins", GetType(Integer))
        dt.Rows.Add("B12", 40)
        dt.Rows.Add("C3", 7)
        Dim options As New CreateReportOptions() With {.Landscape = False, .ReportStyle = CreateReportOptions.ReportStyleIndex.UseLabels}

        Dim rep = New ReportFactory().CreateReport(dt, options)

        Assert.False(rep.Landscape)
        Dim heads = rep.Bands(BandKind.PageHeader).Controls.Cast(Of XRLabel)().ToList()
        Dim cells = rep.Bands(BandKind.Detail).Controls.Cast(Of XRLabel)().ToList()
        Assert.Equal({"Block Code", "Bins"}, heads.Select(Function(l) l.Text).ToArray())
        Assert.Equal({"Block_Code", "Bins"}, cells.Select(Function(l) l.DataBindings(0).DataMember).ToArray())
        Dim w0 = Math.Max(Measure(rep, "Block").Width, Math.Max(Measure(rep, "Code").Width, Measure(rep, "B12").Width)) + 12.0F
        For Each pair In {heads, cells}
            Assert.Equal(0.0F, pair(0).LeftF)
            Assert.Equal(w0, pair(0).WidthF, 2)
            Assert.Equal(w0, pair(1).LeftF, 2)
        Next
        Assert.Equal(20.0F, rep.Bands(BandKind.Detail).HeightF)
        Assert.Equal({"Block Code" & vbTab & "Bins", "B12" & vbTab & "40", "C3" & vbTab & "7"}, Lines(rep).ToArray())

        ' Only a DataSet or DataTable can be charted.
        Dim list As New List(Of Object) From {New PalletLine With {.Pallet_Number = "900001", .Cartons = 60}}
        Dim ex = Assert.Throws(Of ArgumentException)(Function() New ReportFactory().CreateReport(list, New CreateReportOptions() With {.AddChartToFooter = True}))
        Assert.Contains("is not supported", ex.Message)
    End Sub

    <Fact>
    Public Sub ObjectAndExpandoListsTakeColumnsFromTheFirstItemAndAnEmptyListClearsTheSource()
        ' Plain objects (ExporterFactory.ListOfObjectsToPdf): public properties are the columns.
        Dim objs As New List(Of Object) From {New PalletLine With {.Pallet_Number = "900001", .Cartons = 60},
                                              New PalletLine With {.Pallet_Number = "900002", .Cartons = 48}}
        Dim rep = New ReportFactory().CreateReport(objs, New CreateReportOptions())
        Assert.Equal({"Pallet Number" & vbTab & "Cartons", "900001" & vbTab & "60", "900002" & vbTab & "48"}, Lines(rep).ToArray())

        ' Expando rows use the ready-made table report, its cells keyed by Tag.
        Dim expandos As New List(Of Object)
        For Each v In {("B12", 40), ("C3", 7)}
            Dim row As Object = New ExpandoObject()
            row.Block_Code = v.Item1
            row.Bins = v.Item2
            expandos.Add(row)
        Next
        Dim expandoOptions As New CreateReportOptions() With {.DataSourceMethod = CreateReportOptions.DataSourceMethodIndex.Expando}
        Dim expRep = New ReportFactory().CreateReport(expandos, expandoOptions)
        Assert.IsType(Of XtraReportUsingExpandoObjects_XRTable)(expRep)
        Assert.Equal({"Block Code" & vbTab & "Bins", "B12" & vbTab & "40", "C3" & vbTab & "7"}, Lines(expRep).ToArray())

        ' An empty list leaves a report with no data and no columns.
        Dim empty = New ReportFactory().CreateReport(New List(Of Object)(), New CreateReportOptions())
        Assert.Null(empty.DataSource)
        Assert.Empty(empty.Bands(BandKind.PageHeader).Controls)
        Assert.Empty(empty.Bands(BandKind.Detail).Controls)

        ' The source must match the declared method.
        Assert.Throws(Of InvalidCastException)(Function() New ReportFactory().CreateReport(New DataTable(), expandoOptions))
    End Sub

End Class
