''' <summary>
''' Base of the reports' typed DataSets whose designer files are not in the code: a named DataSet holding
''' the tables that the reports bind. The callers hand each report its data, so the tables stay empty
''' until a table adapter or a caller fills them.
''' </summary>
Public Class ReportDataSet
    Inherits DataSet

    Protected Sub New(ByVal dataSetName As String, ByVal ParamArray tables() As DataTable)
        MyBase.New(dataSetName)
        Me.Tables.AddRange(tables)
    End Sub

    ''' <summary>
    ''' A report table with the columns its reports bind. The columns take any type, so a fill keeps
    ''' each value as the view gives it (dates and amounts stay formattable).
    ''' </summary>
    Protected Shared Function NewTable(ByVal tableName As String, ByVal ParamArray columnNames() As String) As DataTable
        Dim table As New DataTable(tableName)
        For Each columnName As String In columnNames
            table.Columns.Add(columnName, GetType(Object))
        Next
        Return table
    End Function

End Class
