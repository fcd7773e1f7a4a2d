Imports System.Data.SqlClient

''' <summary>
''' Base of the reports' table adapters whose designer files are not in the code: fills a report table
''' from the view of the same name, with the connection string the reporting settings hold.
''' </summary>
Public MustInherit Class ReportTableAdapter
    Inherits System.ComponentModel.Component

    Private ReadOnly _viewName As String

    Protected Sub New(ByVal viewName As String)
        _viewName = viewName
        Me.ClearBeforeFill = True
    End Sub

    Public Property ClearBeforeFill As Boolean

    ''' <summary>
    ''' Reads the table's columns from the view (all of them when the table has none yet).
    ''' </summary>
    Public Overridable Function Fill(ByVal dataTable As DataTable) As Integer
        If Me.ClearBeforeFill Then
            dataTable.Clear()
        End If
        Dim columns As String = "*"
        If dataTable.Columns.Count > 0 Then
            columns = String.Join(", ", dataTable.Columns.Cast(Of DataColumn)().Select(Function(c) "[" & c.ColumnName & "]"))
        End If
        Using connection As New SqlConnection(My.MySettings.Default.FPM_DorrotiaNAConnectionString)
            Using adapter As New SqlDataAdapter("SELECT " & columns & " FROM [dbo].[" & _viewName & "]", connection)
                Return adapter.Fill(dataTable)
            End Using
        End Using
    End Function

End Class
