Imports System.ComponentModel

''' <summary>
''' Schema of the App Log report's data: the vw_AppLog view's columns that the report binds.
''' </summary>
<DesignerCategory("code"), ToolboxItem(True)>
Partial Public Class AppLogReportDataSource
    Inherits DataSet

    Public Sub New()
        DataSetName = "AppLogReportDataSource"
        With Tables.Add("vw_AppLog").Columns
            .Add("CreatedDateTime", GetType(Date))
            .Add("AppLogType", GetType(String))
            .Add("AppLogKey", GetType(String))
            .Add("AppUserName", GetType(String))
            .Add("ExecutionTimeSeconds", GetType(Double))
            .Add("IsFlagged", GetType(Boolean))
        End With
    End Sub
End Class

Namespace AppLogReportDataSourceTableAdapters
    ''' <summary>
    ''' Adapter of the vw_AppLog table; ClearBeforeFill makes a fill replace the rows.
    ''' </summary>
    <DesignerCategory("code"), ToolboxItem(True)>
    Partial Public Class vw_AppLogTableAdapter
        Inherits Component

        Public Property ClearBeforeFill As Boolean = True
    End Class
End Namespace
