Imports System.ComponentModel

''' <summary>
''' Schema of the Error Log report's data: the vw_ErrorLog view's columns that the report binds.
''' </summary>
<DesignerCategory("code"), ToolboxItem(True)>
Partial Public Class ErrorLogReportDataSource
    Inherits DataSet

    Public Sub New()
        DataSetName = "ErrorLogReportDataSource"
        With Tables.Add("vw_ErrorLog").Columns
            .Add("ErrorTime", GetType(Date))
            .Add("ErrorMessage", GetType(String))
            .Add("ExceptionType", GetType(String))
            .Add("StackTraceText", GetType(String))
            .Add("AppUserName", GetType(String))
            .Add("LogonName", GetType(String))
            .Add("UserName", GetType(String))
            .Add("MachineName", GetType(String))
            .Add("ApplicationVersion", GetType(String))
            .Add("Submitted", GetType(Boolean))
        End With
    End Sub
End Class

Namespace ErrorLogReportDataSourceTableAdapters
    ''' <summary>
    ''' Adapter of the vw_ErrorLog table; ClearBeforeFill makes a fill replace the rows.
    ''' </summary>
    <DesignerCategory("code"), ToolboxItem(True)>
    Partial Public Class vw_ErrorLogTableAdapter
        Inherits Component

        Public Property ClearBeforeFill As Boolean = True
    End Class
End Namespace
