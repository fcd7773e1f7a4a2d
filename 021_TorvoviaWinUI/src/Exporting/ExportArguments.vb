Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPivotGrid

Namespace Exporting
''' <summary>
''' Holds the data and per-column formats for one export, built from a DataTable, a grid view or a
''' SQL query.
''' </summary>
Public Class ExportArguments
    Public ReadOnly ViewCaption As String
    Public ReadOnly DataTable As DataTable
    Public RowCount As Integer
    Public Columns As List(Of ExportColumn)
    Public Exception As Exception
    Public ErrMsg As String = String.Empty
    Public ReadOnly FileName As String = String.Empty
    Public Cancelled As Boolean

    '  Our exports will now use an overridden IDataReader (DataTableReader) to write data
    '  This saves duplicating our data into a datatable in memory and conserves memory for large datasets
    '  This overridden reader will limit to the max allowed rows per csv format so this property is ignored for 
    '  csv but still applies to xl exports 
    Public IgnoreRowLimitOnCsv As Boolean
    ''' <summary>
    ''' For a query export, DataTable stays Nothing, RowCount stays 0, and Columns stays Nothing
    ''' until InitColumnsFromReader runs.
    ''' </summary>
    Public Sub New(ByVal connectionString As String, ByVal sqlQuery As String, ByVal fileName As String)
        Me.ViewCaption = String.Empty
        Me.ConnectionString = connectionString
        Me.SqlQuery = sqlQuery
        Me.FileName = fileName
    End Sub
    ''' <summary>
    ''' Replaces Columns with one entry per schema-table row, which means one per result column, in
    ''' reader order.
    ''' </summary>
    Public Sub InitColumnsFromReader(ByVal reader As SqlClient.SqlDataReader)
        Dim schemaTable As DataTable = reader.GetSchemaTable
        Me.Columns = New List(Of ExportColumn)
        For Each row As DataRow In schemaTable.Rows
            Me.Columns.Add(New ExportColumn(row))
        Next
    End Sub
    Public ReadOnly ConnectionString As String
    Public ReadOnly SqlQuery As String

    Public Sub New(ByVal dt As DataTable, ByVal fileName As String)
        Me.ViewCaption = dt.TableName
        Me.DataTable = dt
        Me.RowCount = dt.Rows.Count
        Me.Columns = New List(Of ExportColumn)
        For Each col As DataColumn In dt.Columns
            Me.Columns.Add(New ExportColumn(col))
        Next
        Me.FileName = fileName
    End Sub
    Public Sub New(ByVal gv As GridView, ByVal fileName As String)
        Me.ViewCaption = gv.ViewCaption
        '  get data table
        '  our gv's should be using a PivotListDrillDownDataSource
        If TypeOf gv.GridControl.DataSource Is BindingSource Then
            Dim bs As BindingSource = gv.GridControl.DataSource
            If TypeOf bs.DataSource Is PivotListDrillDownDataSource Then
                Dim list As PivotListDrillDownDataSource = bs.DataSource
                Me.DataTable = UIHelper.PivotListDrillDownDataSourceToDataTable(gv, list)
            Else
                Throw New ArgumentException("Unable To extract data table from binding source For export.")
            End If

        ElseIf TypeOf gv.GridControl.DataSource Is DataTable Then
            Me.DataTable = CType(gv.GridControl.DataSource, DataTable)

        Else
            Throw New ArgumentException("Unable To extract data table from grid's data source for export.")

        End If

        '   Initially developed to cope with on server mode datasources
        '   We don't wish to export all underlying data but only loaded rows
        If TypeOf gv.GridControl.DataSource Is DataTable AndAlso Not String.IsNullOrEmpty(gv.FilterPanelText) Then
            Dim dt As DataTable = gv.GridControl.DataSource
            Me.DataTable = dt.Clone
            For i As Integer = 0 To gv.RowCount - 1
                gv.GetRow(i)
                Me.DataTable.ImportRow(gv.GetDataRow(i))
            Next
        End If

        ' When a filter was applied, this counts the filtered rows.
        Me.RowCount = Me.DataTable.Rows.Count
        Me.Columns = New List(Of ExportColumn)

        ' Only visible columns are exported, in their visible order.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gv.VisibleColumns
            Me.Columns.Add(New ExportColumn(col))
        Next
        Me.FileName = fileName
    End Sub

End Class
End Namespace
