Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports DevExpress.XtraReports.UI

''' <summary>
''' Builds the controls of a report whose designer layout is not kept: every WithEvents band and
''' control the report declares is created under its own name, bands go into the report, tables,
''' labels and other controls into the detail band (or the first band), rows into the first
''' table and cells into a row of their own, so that every Handles clause and every control the
''' code touches is there. Its typed DataSet, if any, is the report's data source (first table).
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
    End Sub

End Module
