Imports Torvovia.Interfaces
''' <summary>
''' Maintenance page for super admin users only. Its button fills each pivot reporting template's
''' TableOrViewName from its query.
''' </summary>
Public Class UpdatesOrFixesControl
        Inherits BaseSettingsControl
#Region "interface properties"
    Public Overrides Function CreateInstance(ByVal sysArgs As Interfaces.ISystemArguments) As ISettingsUI
        Return New UpdatesOrFixesControl(sysArgs)
    End Function
    'The Name of the Settings page defult will be the name of the class
    'if not overridden
    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Updates or Fixes"
        End Get
    End Property
    'allows you to only show the page for certain user e.g. Super Admin
    'only need to override in child classes - default will 
    'always return result from base class
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility( _
     System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides ReadOnly Property Hidden() As Boolean
        Get
            Return (Not mSysArgs.IsSuperAdminUser)
        End Get
    End Property
#End Region
#Region "Constructors"
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

    Private Sub UpdatesOrFixesControl_evtLoadLookupControls() Handles Me.evtLoadLookupControls
    End Sub

    Public Overrides Function LoadSettings() As Boolean
        Return True
    End Function

    Public Overrides Function SaveSettings() As Boolean
        Return True
    End Function

    Public Overrides Function ValidateSettings(ByVal showWarnings As Boolean) As Boolean
        Return True
    End Function

    Private Sub BtnUpdateTableOrViewNameInPivotReportingTemplates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpdateTableOrViewNameInPivotReportingTemplates.Click
        Try
            ' The button's caption is reused as the title of the result message.
            UpdateTableOrViewNameInPivotReportingTemplates(CType(sender, DevExpress.XtraEditors.SimpleButton).Text)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The table and view schema is read once before the loop and shared by every template.
    ''' </summary>
    Private Sub UpdateTableOrViewNameInPivotReportingTemplates(ByVal caption As String)
        Dim pvts As List(Of Torvovia.Core.PivotReportingTemplate) = New Torvovia.Core.PivotReportingTemplate(mSysArgs).ListAsPivotReportingTemplates
        Dim tblNm As String
        Dim dtTablesAndViews As DataTable = Torvovia.Core.PivotReportingTemplate.GetDatabaseTableInfoSchema(mSysArgs)
        Dim countUpdated As Integer

        For Each pvt As Torvovia.Core.PivotReportingTemplate In pvts
            With pvt
                tblNm = Torvovia.Core.PivotReportingTemplate.ExtractTableNameFromQuery(dtTablesAndViews, pvt.SqlQueryString)

                ' A template whose query gives no table or view name is left as it is.
                If Not String.IsNullOrEmpty(tblNm) Then
                    .TableOrViewName = tblNm

                    ' AndAlso skips SaveRecord when assigning the name changed nothing. A save
                    ' that does not return Success is not counted.
                    If .HasChanges AndAlso .SaveRecord(False).Result = IMethodResult.MethodResultStatus.Success Then
                        countUpdated = countUpdated + 1
                    End If

                End If

            End With

        Next

        ' The count covers only templates that were changed and saved successfully.
        UIHelper.ShowMsg(String.Format("{0} record(s) updated.", countUpdated), caption)
    End Sub

End Class
