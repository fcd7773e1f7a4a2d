Imports DevExpress.XtraReports.UI

Namespace Extensions

    ''' <summary>
    ''' A report that can hand its handlers the data rows of the group being printed.
    ''' </summary>
    Public Class XtraReportExtended
        Inherits XtraReport

        ''' <summary>
        ''' The rows of the DataSource table whose group field values equal the current row's, over
        ''' every group header of the report. With no group fields this is every row.
        ''' </summary>
        Protected Function GetCurrentGroupDataRows() As List(Of DataRow)
            Dim table As DataTable = TryCast(Me.DataSource, DataTable)
            If table Is Nothing AndAlso TypeOf Me.DataSource Is DataSet Then table = CType(Me.DataSource, DataSet).Tables(Me.DataMember)
            If table Is Nothing Then Return New List(Of DataRow)
            Dim fields = Me.Bands.OfType(Of GroupHeaderBand)().SelectMany(Function(b) b.GroupFields).Select(Function(f) f.FieldName).ToList()
            Return table.AsEnumerable().Where(Function(row) fields.All(Function(f) Object.Equals(row(f), Me.GetCurrentColumnValue(f)))).ToList()
        End Function

    End Class

End Namespace
