''' <summary>
''' Query errors handed back in place of data: a table named "dtErrors" with one row per error, which
''' the dashboard controls recognise by its name.
''' </summary>
Public Class ErrorData
    Public Const ERRORS_TABLE_NAME As String = "dtErrors"

    Public Shared Function CreateErrorDataTable(ByVal errorMessage As String, ByVal errorDetail As String) As DataTable
        Dim t As New DataTable(ERRORS_TABLE_NAME)
        t.Columns.Add("ErrorMessage", GetType(String))
        t.Columns.Add("ErrorDetail", GetType(String))
        t.Rows.Add(errorMessage, errorDetail)
        Return t
    End Function

    Public Shared Function CreateErrorDataTable(ByVal ex As Exception) As DataTable
        Return CreateErrorDataTable(ex.Message, BaseExceptionManager.ExceptionToString(ex))
    End Function

    ''' <summary>
    ''' The error messages of an errors table, one per line.
    ''' </summary>
    Public Shared Function ErrorsToString(ByVal errorTable As DataTable) As String
        Return String.Join(vbCrLf, errorTable.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ErrorMessage"))))
    End Function
End Class
