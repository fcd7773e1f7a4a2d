' Static entry points for pivot reporting in the WinUI layer: opening the template list and
' display forms, importing and exporting templates through file dialogs, and loading a report's
' data. Data loading runs through a chain of overloads: template ID, then PivotReportingTemplate,
' then PivotLoadDataWorkerArgs, then a result object, with each overload filling in what the next
' one needs. Ordinary queries go through token replacement, the IsQuerySafe check, optional
' FormatOnly and then execution on either sysArgs.Db or a connection built from the template's own
' string. Custom queries instead go to the shared CustomRequestDataHandler inside a
' RequestDataArgs. The shared properties (timeout, icon, handler, chart flag) are process-wide
' state common to all callers.
Imports Torvovia.Core.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Drawing
Imports Torvovia.WinUI.PivotReporting
Imports System.IO
Imports Torvovia.Interfaces.MimeExtensions
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Torvovia.WinUI.Helpers
Imports Torvovia.WinUI.Helpers.MessageBoxHelper

Public Class PivotReport
    Public Const FIELD_FORMAT_PREFIX As String = "_format_"
    ''' <summary>
    ''' Has no leading dot, so it serves as DefaultExt and is also spliced into the dialog filters
    ''' as "*.radrpttemplate".
    ''' </summary>
    Public Const DEFAULT_TEMPLATE_EXTENSION As String = "radrpttemplate"

    ''' <summary>
    ''' arg is handed to Process.Start unchanged. Any exception is shown in an error box and
    ''' swallowed, so the caller cannot tell whether the start succeeded.
    ''' </summary>
    Public Shared Sub StartProcess(ByVal arg As String)
        Try
            Process.Start(arg)
        Catch ex As Exception
            MessageBoxShowErr(ex.Message, "Error Opening File")
        End Try
    End Sub

    ''' <summary>
    ''' Nothing assigned to an Integer is 0, so until a caller sets this, every non-custom query
    ''' runs with CommandTimeout 0, which SqlClient treats as no limit.
    ''' </summary>
    Public Shared Property CommandTimeoutDefault As Integer = Nothing

    ''' <summary>
    ''' Backing field for FormIcon. SaveTemplateDialog copies it onto its own Icon only when it is
    ''' not Nothing.
    ''' </summary>
    Private Shared mFormIcon As Icon
    Public Shared Property FormIcon() As Icon
        Get
            Return mFormIcon
        End Get
        Set(ByVal value As Icon)
            mFormIcon = value
        End Set
    End Property

    ''' <summary>
    ''' Rejects blank text and any text not beginning with "select", in any case. It also rejects
    ''' a second statement, as statements need no separator: any ";", even one inside a string
    ''' literal, and, outside string literals, quoted names and comments, a further SELECT that is
    ''' neither in brackets nor after UNION, EXCEPT or INTERSECT, or one of the listed words that start
    ''' other statements (UPDATE, DELETE, EXEC, SET and the like). Only the blank test trims. " select 1"
    ''' fails the prefix test because of its leading space. errMsg is set only when False is returned.
    ''' </summary>
    Public Shared Function IsQuerySafe(ByVal sqlQuery As String, ByRef errMsg As String) As Boolean
        ' Trim returns "" for Nothing, so a null query is reported as empty here rather than
        ' failing on ToLower below.
        If Trim(sqlQuery) = "" Then
            errMsg = "Query is empty."
            Return False
        End If

        If sqlQuery.ToLower.StartsWith("select") = False Then
            errMsg = "EXECUTION WARNING: Sql Query must start with 'SELECT'."
            Return False
        End If

        ' Substring(6) drops the leading "select" so it is not itself flagged, and the inner
        ' Replace blanks out literals, quoted or bracketed names and comments. Examples: "select *
        ' from t where a = 'drop'" passes because the literal is removed; "select * from (select
        ' 1) x" and "select 1 union all select 2" pass because the second SELECT follows "(" or
        ' "all"; "select 1 select 2" and "select set from t" fail because they contain an
        ' unbracketed SELECT or a listed word.
        If sqlQuery.Contains(";") OrElse Regex.IsMatch(Regex.Replace(sqlQuery.Substring(6), "'[^']*'|""[^""]*""|\[[^\]]*\]|--[^\r\n]*|/\*[\s\S]*?\*/", " "),
            "(?<!(\(|\b(union|all|except|intersect))\s*)\bselect\b|\b(insert|update|delete|merge(?!\s+(join|union)\b)|truncate|drop|alter|create|exec|execute|grant|revoke|deny|declare|set|begin|commit|rollback|save|use(?!\s+(hint|plan)\b)|waitfor|shutdown|kill|backup|restore|dbcc|bulk|reconfigure|checkpoint|setuser|revert|trigger|writetext|updatetext|if|while|goto|return|print|raiserror)\b",
            RegexOptions.IgnoreCase) Then
            errMsg = "EXECUTION WARNING: Multi batch requests are not permitted."
            Return False
        Else
            Return True
        End If

    End Function

    Public Shared Sub ShowPivotReportList()
        ShowPivotReportList(Core.BaseBusinessClass.SysArgsCommon)
    End Sub

    ''' <summary>
    ''' The overloads without sysArgs use Core.BaseBusinessClass.SysArgsCommon.
    ''' </summary>
    Public Shared Sub ShowPivotReportList(sysArgs As ISystemArguments)
        Dim frmReportList As New PivotReportingTemplateList(sysArgs)
        frmReportList.OpenForm()
    End Sub

    Public Shared Sub ShowPivotReport(reportTemplateID As Integer)
        ShowPivotReport(Core.BaseBusinessClass.SysArgsCommon, reportTemplateID)
    End Sub

    Public Shared Sub ShowPivotReport(sysArgs As ISystemArguments, reportTemplateID As Integer)
        ' Each call builds a new display form. The template ID goes to OpenForm, not to the
        ' constructor.
        Dim frmDisp As New PivotReportingDisplayForm(sysArgs)
        frmDisp.OpenForm(reportTemplateID)
    End Sub

#Region "------ Pivot Template Import/Export -------"
    ''' <summary>
    ''' One handler shared by the whole process. GetPivotDataSource consults it only for custom
    ''' queries, and setting it replaces any earlier handler.
    ''' </summary>
    Private Shared mCustomRequestDataDelegate As CustomRequestDataDelegate
    Public Shared Property CustomRequestDataHandler() As CustomRequestDataDelegate
        Get
            Return mCustomRequestDataDelegate
        End Get
        Set(ByVal value As CustomRequestDataDelegate)
            mCustomRequestDataDelegate = value
        End Set
    End Property
    ''' <summary>
    ''' The handler is expected to put its result in e.DataSource. Whatever it leaves there,
    ''' including Nothing, becomes the return value of GetPivotDataSource.
    ''' </summary>
    Public Delegate Sub CustomRequestDataDelegate(ByVal sender As Object, ByVal e As RequestDataArgs)

    ''' <summary>
    ''' Prompts for a file, then delegates to the file-name overload. Dismissing the dialog returns
    ''' a Cancel result instead of throwing.
    ''' </summary>
    Public Shared Function ImportTemplates(sysArgs As ISystemArguments, ByVal autoImportTemplateGroups As Boolean) As IMethodResult
        Dim dialog As New OpenFileDialog

        dialog.Title = "Import From File"
        dialog.DefaultExt = DEFAULT_TEMPLATE_EXTENSION
        ' Two filter entries, the template extension first and plain XML second, so either file
        ' type can be picked.
        dialog.Filter = "Torvovia Report Template (*." + DEFAULT_TEMPLATE_EXTENSION + ")|*." + DEFAULT_TEMPLATE_EXTENSION + "|XML File (*.xml)|*.xml"

        If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return ImportTemplates(sysArgs, dialog.FileName, autoImportTemplateGroups)
        Else
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Cancel, "Import Canceled")
        End If
    End Function

    Public Shared Function ImportTemplates(sysArgs As ISystemArguments, ByVal fileName As String, ByVal autoImportTemplateGroups As Boolean) As IMethodResult
        ' Creating the template object and importing both sit inside the Try, so failures come
        ' back as a MethodResult built from the exception.
        Try
            Dim tmp As Torvovia.Core.PivotReportingTemplate = New Core.PivotReportingTemplate(sysArgs)
            Return tmp.ImportTemplates(fileName, autoImportTemplateGroups)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try
    End Function

    Public Shared Function ExportTemplates(sysArgs As ISystemArguments) As IMethodResult
        ' Forwards filterIDs as Nothing to the dialog overload.
        Return ExportTemplates(sysArgs, Nothing)
    End Function

    Public Shared Function ExportTemplates(sysArgs As ISystemArguments, filterIDs As List(Of Integer)) As IMethodResult
        Dim dialog As New SaveFileDialog

        dialog.Title = "Export To File"
        dialog.DefaultExt = DEFAULT_TEMPLATE_EXTENSION
        dialog.Filter = "Torvovia Report Template (*." + DEFAULT_TEMPLATE_EXTENSION + ")|*." + DEFAULT_TEMPLATE_EXTENSION + "|XML File (*.xml)|*.xml"

        ' Only OK proceeds to write. Any other dialog result gives a Cancel result with "Export
        ' Canceled".
        If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return ExportTemplates(sysArgs, dialog.FileName, filterIDs)
        Else
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Cancel, "Export Canceled")
        End If
    End Function

    Public Shared Function ExportTemplates(sysArgs As ISystemArguments, fileName As String, filterIDs As List(Of Integer)) As IMethodResult
        ' Exceptions are returned as a MethodResult, as in ImportTemplates.
        Try
            Dim tmp As Torvovia.Core.PivotReportingTemplate = New Core.PivotReportingTemplate(sysArgs)
            Return tmp.ExportTemplates(fileName, filterIDs)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(ex)
        End Try
    End Function

#End Region

#Region "------ Pivot DataSource -------"

    Public Shared Function GetPivotDataSource(sysArgs As ISystemArguments, sender As Object, pivotReportingTemplateId As Integer) As Object
        ' Defaults sqlFormatOnly to False, meaning the real data is fetched.
        Return GetPivotDataSource(sysArgs, sender, pivotReportingTemplateId, False)
    End Function

    Public Shared Function GetPivotDataSource(sysArgs As ISystemArguments, sender As Object, pivotReportingTemplateId As Integer, ByVal sqlFormatOnly As Boolean) As Object
        Dim tmp As Torvovia.Core.PivotReportingTemplate = New Core.PivotReportingTemplate(sysArgs)
        ' Loads the stored template by ID. Unlike import and export, a failed open is thrown, e.g.
        ' "Error opening Pivot Template #12: " plus the error message.
        Dim result As IMethodResult = tmp.OpenRecord(pivotReportingTemplateId)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException("Error opening Pivot Template #" + pivotReportingTemplateId.ToString + ": " + result.ErrorMessage)
        Else
            Return GetPivotDataSource(sysArgs, sender, tmp, sqlFormatOnly)
        End If
    End Function

    Public Shared Function GetPivotDataSource(sysArgs As ISystemArguments, sender As Object, oPivotTemplate As Torvovia.Core.PivotReportingTemplate) As Object
        Return GetPivotDataSource(sysArgs, sender, oPivotTemplate, False)
    End Function

    Public Shared Function GetPivotDataSource(ByVal sysArgs As ISystemArguments, ByVal sender As Object, ByVal oPivotTemplate As Torvovia.Core.PivotReportingTemplate, ByVal sqlFormatOnly As Boolean) As Object
        ' Copies only what the data load needs from the template, so the worker-args overload can
        ' run without a template object.
        Dim args As New PivotLoadDataWorkerArgs With {
            .IsCustomQuery = oPivotTemplate.IsCustomQuery,
            .SqlQuery = oPivotTemplate.GetSqlQueryString,
            .SqlFormatOnly = sqlFormatOnly}

        ' Only when the template opts out of the current connection is its alternative string
        ' used. Otherwise ConnectionString keeps the value PivotLoadDataWorkerArgs starts with.
        If oPivotTemplate.UseCurrentConnection = False Then
            args.ConnectionString = oPivotTemplate.AlternativeConnectionString
        End If

        Return GetPivotDataSource(sysArgs, sender, args)
    End Function

    Public Shared Function GetPivotDataSource(ByVal sysArgs As ISystemArguments, ByVal sender As Object, ByVal args As PivotLoadDataWorkerArgs) As Object
        Dim reval As Object = Nothing
        Dim errMsg As String = String.Empty
        ' Tokens are replaced first, so both branches, and the IsQuerySafe check, see the final
        ' query text.
        Dim sqlQuery As String = sysArgs.CoreApp.TokenManager.GetTextAfterTokenReplacement(args.SqlQuery)

        If args.IsCustomQuery Then
            If args.SqlFormatOnly Then
                sqlQuery = SqlServerClient.FormatOnly(sqlQuery)
            End If

            ' The query text travels as QueryName. A new RequestDataArgs always has Handled False,
            ' so the handler is invoked whenever one is set.
            Dim e As New RequestDataArgs(sqlQuery, args.IsCustomQuery)
            If e.Handled = False Then
                If CustomRequestDataHandler IsNot Nothing Then
                    CustomRequestDataHandler.Invoke(sender, e)
                End If
            End If

            ' With no handler registered, DataSource stays Nothing and the method returns Nothing.
            reval = e.DataSource
        Else
            ' The check runs before FormatOnly alters the text, and it throws instead of
            ' returning, so callers see the errMsg as an ApplicationException.
            If IsQuerySafe(sqlQuery, errMsg) = False Then
                Throw New ApplicationException(errMsg)
            End If

            If args.SqlFormatOnly Then
                sqlQuery = SqlServerClient.FormatOnly(sqlQuery)
            End If

            Dim sqlDatabase As Database
            ' An empty ConnectionString selects the application's own database. Any other value
            ' builds a separate SQL Server database object for this call.
            If args.ConnectionString.Length = 0 Then
                sqlDatabase = sysArgs.Db
            Else
                sqlDatabase = New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(args.ConnectionString)
            End If

            Dim sqlCommand As DbCommand = sqlDatabase.GetSqlStringCommand(sqlQuery)
            sqlCommand.CommandTimeout = PivotReport.CommandTimeoutDefault
            ' Passes Nothing as the second argument and returns the DataTable as Object, matching
            ' the custom branch's return type.
            reval = Torvovia.Core.Data.ExecuteDataTable(sqlDatabase, Nothing, sqlCommand)
        End If

        Return reval
    End Function
#End Region

    ''' <summary>
    ''' Process-wide switch, False unless a caller sets it.
    ''' </summary>
    Public Shared Property UseOldChartWizardDesigner() As Boolean = False


End Class

''' <summary>
''' Event data passed to CustomRequestDataHandler. The query text comes in through the constructor,
''' and the handler hands back a DataTable through DataSource.
''' </summary>
Public Class RequestDataArgs
    Inherits EventArgs

    Private mDataSource As DataTable
    Private mQueryName As String
    ''' <summary>
    ''' Starts False and only changes if a handler sets it.
    ''' </summary>
    Private mHandled As Boolean = False
    Private mIsCustomQuery As Boolean

    Public Sub New(ByVal queryName As String, ByVal isCustomQuery As Boolean)
        mQueryName = queryName
        mIsCustomQuery = isCustomQuery
    End Sub

    Public ReadOnly Property IsCustomQuery() As Boolean
        Get
            Return mIsCustomQuery
        End Get
    End Property

    Public ReadOnly Property QueryName() As String
        Get
            Return mQueryName
        End Get
    End Property

    Public Property DataSource() As DataTable
        Get
            Return mDataSource
        End Get
        Set(ByVal value As DataTable)
            mDataSource = value
        End Set
    End Property

    Public Property Handled() As Boolean
        Get
            Return mHandled
        End Get
        Set(ByVal value As Boolean)
            mHandled = value
        End Set
    End Property

End Class

''' <summary>
''' Carries a template together with a Cancel flag that starts False and that a handler may set.
''' </summary>
Public Class SaveTemplateArgs
    Inherits EventArgs

    Private mCancel As Boolean = False
    Private mBusinessObject As Torvovia.Core.PivotReportingTemplate

    Public Sub New(ByVal template As Torvovia.Core.PivotReportingTemplate)
        mBusinessObject = template
    End Sub

    Public ReadOnly Property BusinessObject As Torvovia.Core.PivotReportingTemplate
        Get
            Return mBusinessObject
        End Get
    End Property

    Public Property Cancel() As Boolean
        Get
            Return mCancel
        End Get
        Set(ByVal value As Boolean)
            mCancel = value
        End Set
    End Property

End Class
