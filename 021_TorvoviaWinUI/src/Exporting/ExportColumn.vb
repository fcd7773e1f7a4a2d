' Describes one column for spreadsheet export: its field name and, for some date/time and numeric
' types, an Excel cell number format. Three constructors build it from a reader's schema row, a
' DataColumn or a visible grid column. Each one maps the column's type name, and for grid columns
' its display format string, to a format. A column whose type is not matched keeps no formatting.
Imports DevExpress.Export.Xl
Imports System.IO.Compression
Imports DevExpress.XtraPrinting

Namespace Exporting
Public Class ExportColumn
    Public ReadOnly FieldName As String
    Public ReadOnly Formatting As XlCellFormatting

    ''' <summary>
    ''' Reads the field name from the first column of the schema row and the .NET type name from its
    ''' DataType column.
    ''' </summary>
    Public Sub New(ByVal schemaTableDataRow As DataRow)
        '   for use with an IDataReader's schema table
        FieldName = schemaTableDataRow(0).ToString
        Dim dataType As String = schemaTableDataRow("DataType").ToString()
        Select Case dataType
            Case "System.Date"
                Me.Formatting = XlNumberFormat.ShortDate
            Case "System.DateTime"
                Me.Formatting = XlNumberFormat.ShortDateTime
        End Select
    End Sub
    ''' <summary>
    ''' Uses the DataColumn's own name and type, so the export shows the table's column names
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByVal datColumn As DataColumn)
        '   for use when exporting a datatable
        FieldName = datColumn.ColumnName
        Dim dataType As String = datColumn.DataType.ToString()
        Select Case dataType
            Case "System.Date"
                Me.Formatting = XlNumberFormat.ShortDate
            Case "System.DateTime"
                Me.Formatting = XlNumberFormat.ShortDateTime
        End Select
    End Sub

    ''' <summary>
    ''' Grid columns also look at the display format string. A DateTime column with "g" gets date
    ''' and time. Any other string, including an empty one, gets a short date.
    ''' </summary>
    Public Sub New(ByVal gvColumn As DevExpress.XtraGrid.Columns.GridColumn)
        FieldName = gvColumn.FieldName
        Dim dataType As String = gvColumn.ColumnType.ToString()
        Select Case dataType

            Case "System.DateTime"
                Select Case gvColumn.DisplayFormat.FormatString
                    Case "g"
                        Me.Formatting = XlNumberFormat.ShortDateTime
                    Case Else
                        Me.Formatting = XlNumberFormat.ShortDate
                End Select
            ' Only a Double column shown as "n2" gets two-decimal formatting. Other double formats
            ' leave Formatting unset.
            Case "System.Double"
                Dim formatString As String = gvColumn.DisplayFormat.FormatString
                Select Case formatString
                    Case "n2"
                        Me.Formatting = XlNumberFormat.Number2
                End Select
        End Select
    End Sub
End Class
End Namespace
