' A settings page that moves node print and cloud storage options between AppRegistry and the
' editors on this control. Each public property reads or writes exactly one editor. LoadSettings
' fills the editors from the registry, SaveSettings copies them back in the same pairing, and
' AfterSaveSettings then asks the core app to refresh its cached settings. The create-key button
' saves first, then asks for a key description. A NodePrintWorker looks up child keys for the
' entered e-mail, and the handler either reuses the last one or creates a new one, writing the
' result into the child key box.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraEditors

''' <summary>
''' ToolboxItem(False) keeps this control out of the designer toolbox.
''' </summary>
<System.ComponentModel.ToolboxItem(False)> _
Public Class NodePrintSettingsControl
    Inherits BaseSettingsControl

    ''' <summary>
    ''' The settings host calls this factory to get a fresh page bound to the given system
    ''' arguments, instead of reusing this instance.
    ''' </summary>
    Public Overrides Function CreateInstance(sysArgs As ISystemArguments) As ISettingsUI
        Return New NodePrintSettingsControl(sysArgs)
    End Function

    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Node Print"
        End Get
    End Property

    ''' <summary>
    ''' This constructor does not assign mSysArgs, so AfterSaveSettings and the button handler have
    ''' nothing to call through on such an instance.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(sysargs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSysArgs = sysargs

    End Sub

    ''' <summary>
    ''' Each registry value goes through the matching property setter into its editor. The method
    ''' reports success unconditionally.
    ''' </summary>
    Public Overrides Function LoadSettings() As Boolean

        With AppRegistry
            Me.NodePrintApiUrl = .NodePrintApiUrl
            Me.NodePrintMasterApiKey = .NodePrintMasterApiKey
            Me.NodePrintApiKey = .NodePrintApiKey
            Me.NodePrintChildAccountEmail = .NodePrintChildAccountEmail
            Me.NodePrintEnabled = .NodePrintEnabled
            Me.NodePrintHostLabels = .NodePrintHostLabels
            Me.CloudStorageHostUrl = .CloudStorageHostUrl
            Me.CloudStorageConnectionString = .CloudStorageConnectionString
            Me.NodePrintUriPassword = .NodePrintUriPassword
            Me.NodePrintUriUserName = .NodePrintUriUserName
        End With

        Return True

    End Function

    ''' <summary>
    ''' This mirrors LoadSettings field for field. A new setting needs a property plus an entry here
    ''' and in LoadSettings, or it will load without saving, or the reverse.
    ''' </summary>
    Public Overrides Function SaveSettings() As Boolean

        With AppRegistry
            .NodePrintApiUrl = Me.NodePrintApiUrl
            .NodePrintMasterApiKey = Me.NodePrintMasterApiKey
            .NodePrintApiKey = Me.NodePrintApiKey
            .NodePrintChildAccountEmail = Me.NodePrintChildAccountEmail
            .NodePrintEnabled = Me.NodePrintEnabled
            .NodePrintHostLabels = Me.NodePrintHostLabels
            .CloudStorageHostUrl = Me.CloudStorageHostUrl
            .CloudStorageConnectionString = Me.CloudStorageConnectionString
            .NodePrintUriPassword = Me.NodePrintUriPassword
            .NodePrintUriUserName = Me.NodePrintUriUserName
        End With

        Return True

    End Function

    ''' <summary>
    ''' Hidden serialization and Browsable(False) keep the designer from writing these
    ''' control-backed values into InitializeComponent or showing them in the property grid, so
    ''' their values come only from LoadSettings or code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property NodePrintHostLabels As Boolean
        Get
            Return chkHostLabelsForCloudPrinting.Checked
        End Get
        Set(value As Boolean)
            chkHostLabelsForCloudPrinting.Checked = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property NodePrintEnabled As Boolean
        Get
            Return chkEnableCloudPrinting.Checked
        End Get
        Set(value As Boolean)
            chkEnableCloudPrinting.Checked = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property NodePrintUriPassword As String
        Get
            Return txtNodePrintHostPassword.Text
        End Get
        Set(value As String)
            txtNodePrintHostPassword.Text = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property NodePrintUriUserName As String
        Get
            Return txtNodePrintHostUserName.Text
        End Get
        Set(value As String)
            txtNodePrintHostUserName.Text = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CloudStorageConnectionString As String
        Get
            Return txtCloudStorageConnectionString.Text
        End Get
        Set(value As String)
            txtCloudStorageConnectionString.Text = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CloudStorageHostUrl As String
        Get
            ' CloudStorageHostUrl is stored in the host path text box, not in a separate URL
            ' editor.
            Return txtNodePrintHostPath.Text
        End Get
        Set(value As String)
            txtNodePrintHostPath.Text = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property NodePrintApiKey As String
        Get
            Return txtNodePrintChildApiKey.Text
        End Get
        Set(value As String)
            txtNodePrintChildApiKey.Text = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property NodePrintMasterApiKey As String
        Get
            Return txtNodePrintMasterApiKey.Text
        End Get
        Set(value As String)
            txtNodePrintMasterApiKey.Text = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property NodePrintChildAccountEmail As String
        Get
            Return txtNodePrintChildAccountEmail.Text
        End Get
        Set(value As String)
            txtNodePrintChildAccountEmail.Text = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property NodePrintApiUrl As String
        Get
            Return txtNodePrintApiUrl.Text
        End Get
        Set(value As String)
            txtNodePrintApiUrl.Text = value
        End Set
    End Property

    ''' <summary>
    ''' No checks are made. Every combination of values, including empty strings, passes validation.
    ''' </summary>
    Public Overrides Function ValidateSettings(ByVal showWarnings As Boolean) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' This runs after a save so cached copies of these settings held by the core app pick up the
    ''' new values.
    ''' </summary>
    Public Overrides Sub AfterSaveSettings()

        mSysArgs.CoreApp.CachedSettingsRefresh()

    End Sub

    Private Sub BtnCreateApiKey_Click(sender As Object, e As EventArgs) Handles btnCreateApiKey.Click

        ' The editor values are persisted before the worker is built, so the registry matches the
        ' screen while the key requests run.
        SaveSettings()
        Dim printWorker As New NodePrintWorker(mSysArgs)
        Dim errString As String = String.Empty

        ' A throwaway TextEdit serves as the body of an OK-only dialog. Whatever text the user
        ' leaves in it is read back after the dialog closes and becomes the key description.
        Dim nm As New TextEdit
        With nm
            ' The default description is the text before the first "@". IndexOf gives its position
            ' n, and Substring(0, n) keeps those n characters. An e-mail with no "@", or an empty
            ' one, gives -1 and the whole e-mail is used instead.
            Dim atPos As Integer = NodePrintChildAccountEmail.IndexOf("@")
            .EditValue = If(atPos >= 0, NodePrintChildAccountEmail.Substring(0, atPos), NodePrintChildAccountEmail)
            .Location = New System.Drawing.Point(40, 20)
            XtraDialog.Show(nm, "API Key Description", MessageBoxButtons.OK)
        End With
        Dim keyDescrName As String = nm.EditValue.ToString

        ' errString collects failure text from the worker. A non-empty string after the call means
        ' failure: the error is shown and the handler stops with the key box unchanged.
        Dim childAPIKeys As IEnumerable(Of String) = printWorker.GetChildApiKeys(NodePrintChildAccountEmail, keyDescrName, errString)
        If errString.Length > 0 Then
            mSysArgs.ShowErr(Me, errString)
            Exit Sub
        End If

        ' When any key already exists, answering No puts the last key in the returned sequence
        ' into the box and skips creation. Any other answer falls through to create a new key.
        If childAPIKeys.Count > 0 Then
            If Torvovia.WinUI.Helpers.MessageBoxHelper.MessageBoxShow("API Key already exists for this account. Do you wish to create another? " +
                            "Selecting no will cause the last API Key created for this account to be used.", "Existing Key Detected", MessageBoxButtons.YesNo,
                            MessageBoxIcon.Question) = DialogResult.No Then
                NodePrintApiKey = childAPIKeys.Last()
                Exit Sub
            End If
        End If

        ' errString is still empty at this point, because every earlier path that set it has
        ' already exited.
        Dim newApiKey As String = printWorker.CreateChildApiKey(NodePrintChildAccountEmail, keyDescrName, errString)

        If errString.Length > 0 Then
            mSysArgs.ShowErr(Me, errString)
            Exit Sub
        End If

        ' The key only lands in the editor. It reaches AppRegistry on the next SaveSettings.
        NodePrintApiKey = newApiKey

    End Sub

End Class
