Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraReports.UI

''' <summary>
''' Builds the controls of a report whose designer layout is not kept: every WithEvents band and
''' control the report declares is created under its own name, bands go into the report, tables,
''' labels and other controls into the detail band (or the first band), rows into the first
''' table and cells into a row of their own, so that every Handles clause and every control the
''' code touches is there. Its typed DataSet, if any, is the report's data source (first table).
''' When the report prints and its layout binds none of its data, the report's data is laid out in its
''' plainest form: a row of the data's column names in the report header and a cell bound to each column
''' in the detail band, so that each row prints its fields.
''' </summary>
Public Module ReportLayout

    Public Sub Create(ByVal report As XtraReport)
        Dim controls As New List(Of XRControl)
        For Each field As FieldInfo In report.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim accessor As AccessedThroughPropertyAttribute = field.GetCustomAttribute(Of AccessedThroughPropertyAttribute)()
            If accessor Is Nothing OrElse field.FieldType.IsAbstract OrElse field.FieldType.GetConstructor(Type.EmptyTypes) Is Nothing Then Continue For
            Dim component As Object = Activator.CreateInstance(field.FieldType)
            report.GetType().GetProperty(accessor.PropertyName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).SetValue(report, component)
            If TypeOf component Is XRControl Then
                CType(component, XRControl).Name = accessor.PropertyName
                controls.Add(CType(component, XRControl))
            ElseIf TypeOf component Is DataSet AndAlso report.DataSource Is Nothing AndAlso CType(component, DataSet).Tables.Count > 0 Then
                report.DataSource = component
                report.DataMember = CType(component, DataSet).Tables(0).TableName
            End If
        Next

        For Each band As Band In controls.OfType(Of Band)()
            If TypeOf band Is GroupBand Then CType(band, GroupBand).Level = report.Bands.OfType(Of GroupBand)().Count(Function(b) b.GetType() Is band.GetType())
            report.Bands.Add(band)
        Next
        If report.Bands.OfType(Of DetailBand)().FirstOrDefault() Is Nothing Then report.Bands.Add(New DetailBand With {.Name = "Detail"})
        Dim host As Band = report.Bands.OfType(Of DetailBand)().First()

        Dim table As XRTable = controls.OfType(Of XRTable)().FirstOrDefault()
        If table Is Nothing AndAlso controls.Any(Function(c) TypeOf c Is XRTableRow OrElse TypeOf c Is XRTableCell) Then
            table = New XRTable With {.Name = "tblLayout"}
            host.Controls.Add(table)
        End If
        For Each control As XRControl In controls.Where(Function(c) Not TypeOf c Is Band)
            If TypeOf control Is XRTableCell Then
                Dim row As New XRTableRow
                row.Cells.Add(CType(control, XRTableCell))
                table.Rows.Add(row)
            ElseIf TypeOf control Is XRTableRow Then
                table.Rows.Add(CType(control, XRTableRow))
            Else
                host.Controls.Add(control)
            End If
        Next
        AddHandler report.BeforePrint, AddressOf LayOutData
    End Sub

    ''' <summary>
    ''' Runs after the report's own BeforePrint, once its data is set: where no control binds any data, a
    ''' table of the column names goes into the report header and a table of cells bound to the columns
    ''' below the controls of the detail band (bound, the layout is not laid out a second time).
    ''' </summary>
    Private Sub LayOutData(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Dim report As XtraReport = CType(sender, XtraReport)
        If report.DataSource Is Nothing OrElse report.Bands.OfType(Of Band)().Any(AddressOf Binds) Then Return
        Dim list As Object = report.DataSource
        If TypeOf list Is DataSet Then
            Dim tables As DataTableCollection = CType(list, DataSet).Tables
            list = If(tables.Contains(report.DataMember), tables(report.DataMember), tables.Cast(Of DataTable)().FirstOrDefault())
            If list Is Nothing Then Return
        End If
        Dim fields = System.Windows.Forms.ListBindingHelper.GetListItemProperties(list).Cast(Of System.ComponentModel.PropertyDescriptor)() _
            .Where(Function(p) p.PropertyType Is GetType(String) OrElse Not GetType(IEnumerable).IsAssignableFrom(p.PropertyType)).ToList()
        If fields.Count = 0 Then Return

        Dim header As Band = report.Bands.OfType(Of ReportHeaderBand)().FirstOrDefault()
        If header Is Nothing Then
            header = New ReportHeaderBand With {.Name = "ReportHeader"}
            report.Bands.Add(header)
        End If
        Dim names As New XRTableRow
        Dim values As New XRTableRow
        For Each field As System.ComponentModel.PropertyDescriptor In fields
            names.Cells.Add(New XRTableCell With {.Text = field.Name})
            Dim cell As New XRTableCell
            cell.DataBindings.Add("Text", Nothing, If(TypeOf report.DataSource Is DataSet, CType(list, DataTable).TableName & ".", "") & field.Name)
            values.Cells.Add(cell)
        Next
        AddTable(header, names)
        AddTable(report.Bands.OfType(Of DetailBand)().First(), values)
    End Sub

    ''' <summary>
    ''' A table of that one row, below the controls of the band.
    ''' </summary>
    Private Sub AddTable(ByVal band As Band, ByVal row As XRTableRow)
        Dim table As New XRTable With {.Name = "tblData" & band.Name}
        table.TopF = band.Controls.OfType(Of XRControl)().Select(Function(c) c.BottomF).DefaultIfEmpty(0F).Max()
        table.Rows.Add(row)
        band.Controls.Add(table)
    End Sub

    ''' <summary>
    ''' Whether the control or any control within it binds data.
    ''' </summary>
    Private Function Binds(ByVal control As XRControl) As Boolean
        Return control.DataBindings.Count > 0 OrElse control.ExpressionBindings.Any(Function(b) Not String.IsNullOrWhiteSpace(b.Expression)) OrElse
            control.Controls.OfType(Of XRControl)().Any(AddressOf Binds)
    End Function

End Module
