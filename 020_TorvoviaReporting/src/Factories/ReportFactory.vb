' Builds a DevExpress XtraReport with one column per field of a data source, steered by a
' CreateReportOptions instance. CreateReport picks the report class, sets page and binding basics,
' adds bands and named styles, then lays out the columns as either an XRTable pair or rows of
' XRLabels, and can put a bar chart in the report footer. Both layouts first call GetMeasurements.
' It dispatches on DataSourceMethod and the source's type to a measuring routine that sizes each
' column from its header words and its first 50 values.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Dynamic
Imports System.Reflection
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core

Namespace Factories
    Public Class ReportFactory

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Overload without progress reporting; passing Nothing makes the table builder skip every
        ''' ReportProgress call.
        ''' </summary>
        Public Function CreateReport(ByVal ds As Object, ByVal options As CreateReportOptions) As XtraReport
            Return CreateReport(ds, options, Nothing)
        End Function

        ''' <summary>
        ''' Only the Expando method swaps in a specialised report class, chosen by ReportStyle;
        ''' Database, DynamicObject and Emitted all use a plain XtraReport.
        ''' </summary>
        Public Function CreateReport(ByVal ds As Object, ByVal options As CreateReportOptions, ByVal bg As BackgroundWorker) As XtraReport
            Dim rep As New XtraReport()
            Dim reportStyle As CreateReportOptions.ReportStyleIndex
            If options.DataSourceMethod = CreateReportOptions.DataSourceMethodIndex.Expando Then
                reportStyle = options.ReportStyle
                If reportStyle = CreateReportOptions.ReportStyleIndex.UseTable Then
                    rep = New XtraReportUsingExpandoObjects_XRTable()
                Else
                    rep = New XtraReportUsingExpandoObjects()
                End If
            Else
                rep = New XtraReport()
            End If
            ' Pixels makes the hard-coded sizes set below, such as the 20-unit band and row
            ' heights, pixel values.
            rep.ReportUnit = ReportUnit.Pixels
            rep.Landscape = options.Landscape
            rep.DataSource = ds
            ' For a DataSet only the first table is bound, and the measuring and chart code also
            ' read Tables(0), so further tables are ignored.
            If TypeOf ds Is DataSet Then
                rep.DataMember = CType(ds, DataSet).Tables(0).TableName
            End If
            ' Bands are added here only for non-Expando sources; the Expando report classes get no
            ' bands from this factory.
            If options.DataSourceMethod <> CreateReportOptions.DataSourceMethodIndex.Expando Then
                InitBands(rep)
            End If
            ' Must run before the column builders, which refer to these styles by the names
            ' commonTableStyle, OddStyle and EvenStyle.
            InitStyles(rep)
            If options.ReportStyle = CreateReportOptions.ReportStyleIndex.UseTable Then
                InitDetailsBasedonXRTable(rep, options, bg)
            Else
                InitDetailsBasedOnXRLabel(rep, options, bg)
            End If
            ' InitChart accepts only DataSet or DataTable sources and throws ArgumentException for
            ' any list, so this flag must stay off for Expando, DynamicObject and object-list
            ' sources.
            If options.AddChartToFooter Then
                InitChart(rep)
            End If
            Return rep
        End Function

        ''' <summary>
        ''' Creates the three bands the non-Expando layouts write into; the 380 px footer leaves
        ''' room for the 360 px tall chart from InitChart.
        ''' </summary>
        Private Sub InitBands(ByVal rep As XtraReport)
            Dim detail As New DetailBand()
            Dim pageHeader As New PageHeaderBand()
            Dim reportFooter As New ReportFooterBand()
            detail.Height = 20
            reportFooter.Height = 380
            pageHeader.Height = 20
            rep.Bands.AddRange(New Band() {detail, pageHeader, reportFooter})
        End Sub

        ''' <summary>
        ''' Every style and every measurement uses 9 pt Arial, so measured widths match the rendered
        ''' text; a new Font is created on each call.
        ''' </summary>
        Private Function GetFont(ByVal style As FontStyle) As Font
            Return New Font("Arial", 9.0F, style)
        End Function

        ''' <summary>
        ''' Registers three named styles: a light green base used for headers and the detail table,
        ''' and light gray and white styles for odd and even detail rows. UseBackColor makes each
        ''' style's colour apply, while UseBorders is off so borders are not taken from these
        ''' styles.
        ''' </summary>
        Private Sub InitStyles(ByVal rep As XtraReport)
            Dim tableStyle As New XRControlStyle()
            Dim oddStyle As New XRControlStyle()
            Dim evenStyle As New XRControlStyle()
            tableStyle.BackColor = Color.LightGreen
            tableStyle.Font = GetFont(FontStyle.Regular)
            tableStyle.StyleUsing.UseBackColor = True
            tableStyle.StyleUsing.UseBorders = False
            tableStyle.Name = "commonTableStyle"
            oddStyle.BackColor = Color.LightGray
            oddStyle.StyleUsing.UseBackColor = True
            oddStyle.StyleUsing.UseBorders = False
            oddStyle.Font = GetFont(FontStyle.Regular)
            oddStyle.Name = "OddStyle"
            evenStyle.BackColor = Color.White
            evenStyle.StyleUsing.UseBackColor = True
            evenStyle.StyleUsing.UseBorders = False
            evenStyle.Font = GetFont(FontStyle.Regular)
            evenStyle.Name = "EvenStyle"
            rep.StyleSheet.AddRange(New XRControlStyle() {oddStyle, evenStyle, tableStyle})
        End Sub

        ''' <summary>
        ''' Places labels left to right at running x offsets: for widths 42 and 62 the labels sit at
        ''' x = 0 and x = 42, touching, without the 4 px per-column gap that RowWidth counts. If
        ''' measuring returns Nothing, meaning an empty list, the data source is cleared and no
        ''' labels are added.
        ''' </summary>
        Private Sub InitDetailsBasedOnXRLabel(ByVal rep As XtraReport, ByVal options As CreateReportOptions, ByVal bg As BackgroundWorker)
            Dim measure As Measurements = GetMeasurements(rep, options)
            If measure Is Nothing Then
                rep.DataSource = Nothing
                Return
            End If
            Dim widths As Single() = measure.ColumnWidths.ToArray()
            Dim count As Integer = measure.ColumnWidths.Count
            Dim x As Single
            Dim detailHeightSet As Boolean
            ' Every header label gets the shared HeaderHeight, so all header labels are as tall as
            ' the tallest stacked header.
            For i As Integer = 0 To count - 1
                Dim headerLabel As New XRLabel()
                headerLabel.LocationF = New PointF(x, 0.0F)
                x += widths(i)
                headerLabel.SizeF = New SizeF(widths(i), measure.HeaderHeight)
                ' Underscores shown as spaces match how the measuring routines split names into
                ' words.
                headerLabel.Text = measure.ColumnNames(i).Replace("_", " ")
                headerLabel.StyleName = "commonTableStyle"
                rep.Bands(BandKind.PageHeader).Controls.Add(headerLabel)
            Next
            ' x restarts at 0 so each detail label lines up under its header label.
            x = 0.0F
            For i As Integer = 0 To count - 1
                Dim detailLabel As New XRLabel()
                detailLabel.LocationF = New PointF(x, 0.0F)
                x += widths(i)
                detailLabel.SizeF = New SizeF(widths(i), 20.0F)
                ' Expando labels get no data binding and keep only the column name in Tag; every
                ' other method binds Text straight to the column or property name.
                If options.DataSourceMethod = CreateReportOptions.DataSourceMethodIndex.Expando Then
                    detailLabel.Tag = measure.ColumnNames(i)
                Else
                    detailLabel.DataBindings.Add("Text", Nothing, measure.ColumnNames(i))
                End If
                detailLabel.OddStyleName = "OddStyle"
                detailLabel.EvenStyleName = "EvenStyle"
                rep.Bands(BandKind.Detail).Controls.Add(detailLabel)
                ' Band height is set once, from the first label, so rows are 20 px tall; with zero
                ' columns the band keeps its earlier height.
                If Not detailHeightSet Then
                    rep.Bands(BandKind.Detail).HeightF = detailLabel.HeightF
                    detailHeightSet = True
                End If
            Next
        End Sub

        ''' <summary>
        ''' Header text is split on spaces, with underscores counted as spaces, and the words are
        ''' stacked: header height is the sum of word heights and the column starts as wide as its
        ''' widest word. Values in the first firstNRows rows can widen it, and DBNull cells are
        ''' skipped. Each width gets 12 px padding and RowWidth adds 4 more per column: natural
        ''' widths 30 and 50 give ColumnWidths 42 and 62 and RowWidth 46 + 66 = 112.
        ''' </summary>
        Private Function GetMeasurementsUsingDataTable(ByVal rep As XtraReport, ByVal dt As DataTable, ByVal firstNRows As Integer) As Measurements
            Dim result As New Measurements()
            Dim maxWidth, width, headerHeight As Single
            Dim graph As DevExpress.XtraPrinting.BrickGraphics = rep.PrintingSystem.Graph
            ' NoWrap and NoClip on a copy of the typographic format make each string measure as
            ' one unbroken line; textWidth, the page width between margins, only bounds the layout
            ' area.
            Dim format As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            format.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            Dim font As Font = GetFont(FontStyle.Regular)
            Dim textWidth As Integer = rep.PageWidth - (rep.Margins.Left + rep.Margins.Right)
            For Each column As DataColumn In dt.Columns
                Dim size As SizeF
                maxWidth = 0.0F
                headerHeight = 0.0F
                result.ColumnNames.Add(column.ColumnName)
                Dim rowCount As Integer
                Dim value As Object
                Dim text As String
                ' Empty pieces from doubled separators are skipped, so a name like A__B counts as
                ' two words.
                For Each word As String In column.ColumnName.Replace("_", " ").Split(New Char() {" "c})
                    If word.Trim().Length > 0 Then
                        size = rep.PrintingSystem.Graph.MeasureString(word, font, textWidth, format)
                        width = size.Width
                        headerHeight += size.Height
                        If maxWidth < width Then
                            maxWidth = width
                        End If
                    End If
                Next
                ' HeaderHeight keeps the maximum across columns, since all header cells share one
                ' row height.
                If result.HeaderHeight < headerHeight Then
                    result.HeaderHeight = headerHeight
                End If
                rowCount = 0
                ' rowCount is bumped before the check, so exactly rows 1 to firstNRows are
                ' measured; with 50, the 51st row ends the loop.
                For Each row As DataRow In dt.Rows
                    rowCount += 1
                    If rowCount > firstNRows Then
                        Exit For
                    End If
                    value = row(column.ColumnName)
                    If Not IsDBNull(value) Then
                        text = value.ToString()
                        width = graph.MeasureString(text, font, textWidth, format).Width
                        If maxWidth < width Then
                            maxWidth = width
                        End If
                    End If
                Next
                maxWidth += 12.0F
                result.ColumnWidths.Add(maxWidth)
                result.RowWidth = result.RowWidth + maxWidth + 4.0F
            Next
            Return result
        End Function

        ''' <summary>
        ''' Same sizing as the DataTable version, but the column names come only from the keys of
        ''' the first ExpandoObject, in its enumeration order. Later items are read through
        ''' IDictionary by those keys, so every sampled item must carry every key of the first one;
        ''' Nothing and DBNull values are skipped. The caller has already rejected an empty list.
        ''' </summary>
        Private Function GetMeasurementsForListOfExpandoObjects(ByVal rep As XtraReport, ByVal objList As List(Of Object), ByVal firstNRows As Integer) As Measurements
            Dim result As New Measurements()
            Dim maxWidth, width, headerHeight As Single
            Dim graph As DevExpress.XtraPrinting.BrickGraphics = rep.PrintingSystem.Graph
            Dim format As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            format.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            Dim font As Font = GetFont(FontStyle.Regular)
            Dim textWidth As Integer = rep.PageWidth - (rep.Margins.Left + rep.Margins.Right)
            Dim size As SizeF
            Dim first As ExpandoObject = CType(objList(0), ExpandoObject)
            For Each pair As KeyValuePair(Of String, Object) In first
                maxWidth = 0.0F
                headerHeight = 0.0F
                result.ColumnNames.Add(pair.Key)
                Dim rowCount As Integer
                Dim value As Object
                Dim text As String
                For Each word As String In pair.Key.Replace("_", " ").Split(New Char() {" "c})
                    If word.Trim().Length > 0 Then
                        size = rep.PrintingSystem.Graph.MeasureString(word, font, textWidth, format)
                        width = size.Width
                        headerHeight += size.Height
                        If maxWidth < width Then
                            maxWidth = width
                        End If
                    End If
                Next
                If result.HeaderHeight < headerHeight Then
                    result.HeaderHeight = headerHeight
                End If
                rowCount = 0
                For Each item As IDictionary(Of String, Object) In objList
                    rowCount += 1
                    If rowCount > firstNRows Then
                        Exit For
                    End If
                    value = item(pair.Key)
                    If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                        text = value.ToString()
                        width = graph.MeasureString(text, font, textWidth, format).Width
                        If maxWidth < width Then
                            maxWidth = width
                        End If
                    End If
                Next
                maxWidth += 12.0F
                result.ColumnWidths.Add(maxWidth)
                result.RowWidth = result.RowWidth + maxWidth + 4.0F
            Next
            Return result
        End Function

        ''' <summary>
        ''' Same sizing again, with column names from the first DynamicDictionary's
        ''' GetDynamicMemberNames. Because item is typed Object, item(memberName) is a late-bound
        ''' call resolved at run time against the DynamicDictionary instance.
        ''' </summary>
        Private Function GetMeasurementsForListOfDynamicDictionary(ByVal rep As XtraReport, ByVal objList As List(Of DynamicDictionary), ByVal firstNRows As Integer) As Measurements
            Dim result As New Measurements()
            Dim maxWidth, width, headerHeight As Single
            Dim graph As DevExpress.XtraPrinting.BrickGraphics = rep.PrintingSystem.Graph
            Dim format As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            format.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            Dim font As Font = GetFont(FontStyle.Regular)
            Dim textWidth As Integer = rep.PageWidth - (rep.Margins.Left + rep.Margins.Right)
            Dim size As SizeF
            Dim first As DynamicDictionary = objList(0)
            For Each memberName As String In first.GetDynamicMemberNames()
                maxWidth = 0.0F
                headerHeight = 0.0F
                result.ColumnNames.Add(memberName)
                Dim rowCount As Integer
                Dim value As Object
                Dim text As String
                For Each word As String In memberName.Replace("_", " ").Split(New Char() {" "c})
                    If word.Trim().Length > 0 Then
                        size = rep.PrintingSystem.Graph.MeasureString(word, font, textWidth, format)
                        width = size.Width
                        headerHeight += size.Height
                        If maxWidth < width Then
                            maxWidth = width
                        End If
                    End If
                Next
                If result.HeaderHeight < headerHeight Then
                    result.HeaderHeight = headerHeight
                End If
                value = Nothing
                rowCount = 0
                For Each item As Object In objList
                    rowCount += 1
                    If rowCount > firstNRows Then
                        Exit For
                    End If
                    value = item(memberName)
                    If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                        text = value.ToString()
                        width = graph.MeasureString(text, font, textWidth, format).Width
                        If maxWidth < width Then
                            maxWidth = width
                        End If
                    End If
                Next
                maxWidth += 12.0F
                result.ColumnWidths.Add(maxWidth)
                result.RowWidth = result.RowWidth + maxWidth + 4.0F
            Next
            Return result
        End Function

        ''' <summary>
        ''' Reflection-based sizing: the columns are the public instance properties of the first
        ''' item's runtime type, and each later item is read through those same PropertyInfo
        ''' objects, so the sampled items must be of that type or derive from it.
        ''' </summary>
        Private Function GetMeasurementsUsingObjects(Of T)(ByVal rep As XtraReport, ByVal objList As List(Of T), ByVal firstNRows As Integer) As Measurements
            Dim result As New Measurements()
            Dim maxWidth, width, headerHeight As Single
            Dim graph As DevExpress.XtraPrinting.BrickGraphics = rep.PrintingSystem.Graph
            Dim format As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            format.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            Dim font As Font = GetFont(FontStyle.Regular)
            Dim textWidth As Integer = rep.PageWidth - (rep.Margins.Left + rep.Margins.Right)
            Dim size As SizeF
            Dim first As T = objList(0)
            Dim properties As PropertyInfo() = first.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
            For Each prop As PropertyInfo In properties
                maxWidth = 0.0F
                headerHeight = 0.0F
                result.ColumnNames.Add(prop.Name)
                Dim rowCount As Integer
                Dim value As Object
                Dim text As String
                For Each word As String In prop.Name.Replace("_", " ").Split(New Char() {" "c})
                    If word.Trim().Length > 0 Then
                        size = rep.PrintingSystem.Graph.MeasureString(word, font, textWidth, format)
                        width = size.Width
                        headerHeight += size.Height
                        If maxWidth < width Then
                            maxWidth = width
                        End If
                    End If
                Next
                If result.HeaderHeight < headerHeight Then
                    result.HeaderHeight = headerHeight
                End If
                rowCount = 0
                For Each item As Object In objList
                    rowCount += 1
                    If rowCount > firstNRows Then
                        Exit For
                    End If
                    ' A property named Item is never read, because an indexer of that name cannot
                    ' be read without index arguments; such a column is sized from its header
                    ' alone.
                    If prop.Name <> "Item" Then
                        value = prop.GetValue(item, Nothing)
                        If value IsNot Nothing AndAlso Not IsDBNull(value) Then
                            text = value.ToString()
                            width = graph.MeasureString(text, font, textWidth, format).Width
                            If maxWidth < width Then
                                maxWidth = width
                            End If
                        End If
                    End If
                Next
                maxWidth += 12.0F
                result.ColumnWidths.Add(maxWidth)
                result.RowWidth = result.RowWidth + maxWidth + 4.0F
            Next
            Return result
        End Function

        ''' <summary>
        ''' Every branch samples the first 50 rows. Expando and DynamicObject sources must be
        ''' List(Of Object) and List(Of DynamicDictionary). Database, Emitted and any other method
        ''' accept a DataSet (first table), a DataTable or a List(Of Object); any other type fails
        ''' in CType. An empty list yields Nothing, which both builders treat as no data, while an
        ''' empty DataTable still yields columns sized from their headers.
        ''' </summary>
        Private Function GetMeasurements(ByVal rep As XtraReport, ByVal options As CreateReportOptions) As Measurements
            Dim result As Measurements
            Select Case options.DataSourceMethod
                Case CreateReportOptions.DataSourceMethodIndex.Expando
                    Dim expandoList As List(Of Object) = CType(rep.DataSource, List(Of Object))
                    If expandoList.Count = 0 Then
                        result = Nothing
                    Else
                        result = GetMeasurementsForListOfExpandoObjects(rep, expandoList, 50)
                    End If
                Case CreateReportOptions.DataSourceMethodIndex.DynamicObject
                    Dim dictionaryList As List(Of DynamicDictionary) = CType(rep.DataSource, List(Of DynamicDictionary))
                    If dictionaryList.Count = 0 Then
                        result = Nothing
                    Else
                        result = GetMeasurementsForListOfDynamicDictionary(rep, dictionaryList, 50)
                    End If
                Case Else
                    If TypeOf rep.DataSource Is DataSet Then
                        Dim table As DataTable = CType(rep.DataSource, DataSet).Tables(0)
                        result = GetMeasurementsUsingDataTable(rep, table, 50)
                    ElseIf TypeOf rep.DataSource Is DataTable Then
                        Dim table As DataTable = CType(rep.DataSource, DataTable)
                        result = GetMeasurementsUsingDataTable(rep, table, 50)
                    Else
                        Dim objectList As List(Of Object) = CType(rep.DataSource, List(Of Object))
                        If objectList.Count = 0 Then
                            result = Nothing
                        Else
                            result = GetMeasurementsUsingObjects(Of Object)(rep, objectList, 50)
                        End If
                    End If
            End Select
            Return result
        End Function

        ''' <summary>
        ''' Fills one header row and one detail row with a cell per measured column. Non-Expando
        ''' reports get new tables, which are added to the page header and detail bands at the end.
        ''' Expando takes the tables and rows from the XtraReportUsingExpandoObjects_XRTable
        ''' instance and adds nothing to bands, so CreateReport must choose that class whenever
        ''' Expando is combined with UseTable.
        ''' </summary>
        Private Sub InitDetailsBasedonXRTable(ByVal rep As XtraReport, ByVal options As CreateReportOptions, ByVal bg As BackgroundWorker)
            Dim measure As Measurements = GetMeasurements(rep, options)
            If measure Is Nothing Then
                rep.DataSource = Nothing
                Return
            End If
            Dim widths As Single() = measure.ColumnWidths.ToArray()
            Dim count As Integer = measure.ColumnWidths.Count
            Dim headerTable, detailTable As XRTable
            Dim headerRow, detailRow As XRTableRow
            If options.DataSourceMethod <> CreateReportOptions.DataSourceMethodIndex.Expando Then
                headerTable = New XRTable()
                detailTable = New XRTable()
                headerRow = New XRTableRow()
                headerTable.Rows.Add(headerRow)
                detailRow = New XRTableRow()
                detailTable.Rows.Add(detailRow)
            Else
                Dim expandoReport As XtraReportUsingExpandoObjects_XRTable = CType(rep, XtraReportUsingExpandoObjects_XRTable)
                headerTable = expandoReport.XrTableHeader
                detailTable = expandoReport.XrTableDetail
                headerRow = expandoReport.XrTableHeaderRow
                detailRow = expandoReport.XrTableDetailRow
            End If
            ' Both tables use RowWidth, which is 4 px per column wider than the sum of the cell
            ' widths.
            headerTable.HeightF = measure.HeaderHeight
            headerTable.WidthF = measure.RowWidth
            headerRow.WidthF = measure.RowWidth
            ' Each BeginInit is paired with an EndInit after the loop, so all cells are added
            ' while both tables are in initialisation.
            headerTable.BeginInit()
            detailTable.StyleName = "commonTableStyle"
            detailTable.Height = 20
            detailTable.WidthF = measure.RowWidth
            detailRow.WidthF = measure.RowWidth
            detailTable.EvenStyleName = "EvenStyle"
            detailTable.OddStyleName = "OddStyle"
            detailTable.BeginInit()
            ' Progress first sends 0 with the column count as user state, then the index of each
            ' finished column, e.g. 0 to 4 for five columns.
            If bg IsNot Nothing Then
                bg.ReportProgress(0, count)
            End If
            For i As Integer = 0 To count - 1
                Dim headerCell As New XRTableCell()
                headerCell.WidthF = widths(i)
                ' Header cells set LightGreen directly, the same colour as commonTableStyle, which
                ' only the detail table references by name.
                headerCell.BackColor = Color.LightGreen
                headerCell.Text = measure.ColumnNames(i).Replace("_", " ")
                Dim detailCell As New XRTableCell()
                detailCell.WidthF = widths(i)
                ' DynamicObject cells bind through a DynamicDictionary.<name> member path rather
                ' than the bare column name.
                Select Case options.DataSourceMethod
                    Case CreateReportOptions.DataSourceMethodIndex.Expando
                        detailCell.Tag = measure.ColumnNames(i)
                    Case CreateReportOptions.DataSourceMethodIndex.DynamicObject
                        detailCell.DataBindings.Add("Text", Nothing, String.Format("DynamicDictionary.{0}", measure.ColumnNames(i)))
                    Case Else
                        detailCell.DataBindings.Add("Text", Nothing, measure.ColumnNames(i))
                End Select
                headerRow.Cells.Add(headerCell)
                detailRow.Cells.Add(detailCell)
                If bg IsNot Nothing Then
                    bg.ReportProgress(i)
                End If
            Next
            headerTable.EndInit()
            detailTable.EndInit()
            If options.DataSourceMethod <> CreateReportOptions.DataSourceMethodIndex.Expando Then
                rep.Bands(BandKind.PageHeader).Controls.Add(headerTable)
                rep.Bands(BandKind.Detail).Controls.Add(detailTable)
            End If
        End Sub

        ''' <summary>
        ''' Only a DataSet's first table or a DataTable can feed the chart; any other source throws
        ''' ArgumentException naming its type and this method. Column 0 supplies the X arguments and
        ''' each later Integer or Double column becomes one bar series: columns Name, Count
        ''' (Integer), Note (String), Price (Double) give two series, Count and Price, both plotted
        ''' against Name. Columns are addressed by Caption, which ADO.NET returns as the column name
        ''' unless a caption was set.
        ''' </summary>
        Private Sub InitChart(ByVal rep As XtraReport)
            Dim table As DataTable
            If TypeOf rep.DataSource Is DataSet Then
                table = CType(rep.DataSource, DataSet).Tables(0)
            ElseIf TypeOf rep.DataSource Is DataTable Then
                table = CType(rep.DataSource, DataTable)
            Else
                Throw New ArgumentException(String.Format("DataSource Type = {0} is not supported for this method {1}", rep.DataSource.GetType().ToString(), MethodBase.GetCurrentMethod().Name))
            End If
            Dim chart As New XRChart()
            chart.Location = New Point(0, 0)
            chart.Name = "xrChart1"
            For i As Integer = 1 To table.Columns.Count - 1
                If table.Columns(i).DataType Is GetType(Integer) OrElse table.Columns(i).DataType Is GetType(Double) Then
                    Dim series As New DevExpress.XtraCharts.Series(table.Columns(i).Caption, DevExpress.XtraCharts.ViewType.Bar)
                    series.DataSource = table
                    series.ArgumentDataMember = table.Columns(0).Caption
                    series.ValueDataMembers(0) = table.Columns(i).Caption
                    chart.Series.Add(series)
                End If
            Next
            CType(chart.Diagram, DevExpress.XtraCharts.XYDiagram).AxisX.Label.Angle = 20
            CType(chart.Diagram, DevExpress.XtraCharts.XYDiagram).AxisX.Label.Font = New Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CType(204, Byte))
            CType(chart.Diagram, DevExpress.XtraCharts.XYDiagram).AxisX.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.True
            ' 650 by 360 px fits inside the 380 px report footer created by InitBands.
            chart.Size = New Size(650, 360)
            rep.Bands(BandKind.ReportFooter).Visible = True
            rep.Bands(BandKind.ReportFooter).Controls.Add(chart)
        End Sub

        ''' <summary>
        ''' Result of one measuring pass. ColumnNames and ColumnWidths are filled in step, one entry
        ''' per column in source order, so index i in one matches index i in the other; RowWidth is
        ''' the padded total and HeaderHeight the tallest stacked header.
        ''' </summary>
        Private Class Measurements
            Public ColumnNames As List(Of String)
            Public ColumnWidths As List(Of Single)
            Public RowWidth As Single
            Public HeaderHeight As Single

            Public Sub New()
                ColumnNames = New List(Of String)()
                ColumnWidths = New List(Of Single)()
            End Sub
        End Class

    End Class
End Namespace
