' Hosts an application-log list control inside a list form that can serve either as a plain list
' or as a picker. After construction, OpenForm must be called. It registers the form, takes the
' object-events channel, initializes the embedded control with the system arguments, loads the
' default-log-mode combo under the UI-update guard and shows the form. In select mode, OK or a
' double-click sends the chosen key through the object events under SelectMessageId and then
' closes the form. Admin users also see the truncate button and the log-mode combo, and the combo
' writes its choice straight back to the core registry.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Core.Logging
Imports Torvovia.Core.Logging.Worker
Imports DevExpress.Utils

Public Class MinAppLogList
    Inherits Torvovia.WinUI.BaseForms.BaseListForm
    ''' <summary>
    ''' Null is rejected here because every later handler dereferences mSysArgs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If

        Me.mSysArgs = sysArgs
    End Sub

#Region "Form Events"

#Region "Form Event Handlers"

    'Close
    Private Sub AppLogList_FormClosed(ByVal sender As System.Object,
                                      ByVal e As System.Windows.Forms.FormClosedEventArgs) _
    Handles MyBase.FormClosed
        ' Teardown mirrors OpenForm: the control is closed, the references taken at open are
        ' released, and the form is removed from Application.Forms.
        AppLogListControl1.Close()
        Me.objObjectEvents = Nothing
        Me.mSysArgs = Nothing

        Application.Forms.Remove(Me)
    End Sub
#End Region

#End Region

    Public Property AllowMultiSelect() As Boolean
        Get
            Return AppLogListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            AppLogListControl1.AllowMultiSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' Message ID used to hand the selection back to a caller; zero means nothing is sent on OK.
    ''' </summary>
    Private mSelectMessageID As Long
    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property

#Region "Opening the Form"

#Region "List Loading"

    Public Sub OpenForm()
        Application.Forms.Add(Me)

        Me.objObjectEvents = Me.mSysArgs.ObjectEvents

        AppLogListControl1.Init(mSysArgs)

        Me.LoadListControls()

        Me.Show()
    End Sub

    'Loads and Inits Lists
    Public Sub LoadListControls()
        ' Raising the update count makes CboDefaultAppLogMode_SelectedIndexChanged ignore this
        ' programmatic change, so loading the registry value does not write it straight back.
        ' EndUIUpdate sits outside the Try so the count stays balanced even if the read fails.
        BeginUIUpdate()
        Try
            'Show the Default App Log mode in the GUI
            Me.DefaultAppLogMode = CInt(Torvovia.Core.CoreRegistry.AppReg.TorvoviaCore_DefaultAppLogMode)
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
        EndUIUpdate()
    End Sub

#End Region

#End Region

#Region "Form Buttons"

    Private Sub AppLogList_OkClicked() Handles Me.OkClicked

        If mSelectMessageID <> 0 Then

            Me.mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, AppLogListControl1.SelectedKeyValue)
            ' Cleared after sending so the same selection is not sent a second time.
            mSelectMessageID = 0
        End If
        Me.Close()

    End Sub

    Private Sub AppLogList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Try
            ' The icon is looked up by the AppLog type name; any failure leaves the default icon
            ' because the empty Catch swallows it.
            Dim bmpFromResource As Bitmap = CType(Torvovia.WinUI.ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.AppLog).Name), Bitmap)
            Dim picIcon As Bitmap = bmpFromResource
            Me.Icon = ObjectImageManager.IconFromBitmap(picIcon)
        Catch
        End Try

    End Sub

    Private Sub AppLogList_FormClosing(ByVal sender As System.Object,
                                       ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles MyBase.FormClosing
        Try
            ' A Cancel answer keeps the form open, and any other answer lets the close proceed. If
            ' the prompt throws, the error is shown and closing is not cancelled.
            Dim intReturn As MsgBoxResult = AppLogListControl1.AskToSaveChanges(Me.Text)
            If intReturn = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub AppLogList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub AppLogListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) _
        Handles AppLogListControl1.RecordDoubleClicked
        ' A double-click confirms the selection only in select mode; in other modes it does
        ' nothing here.
        If Me.Mode = Application.ListFormMode.SelectMode Then
            AppLogList_OkClicked()
        End If
    End Sub

#End Region

#Region "Command Bar Operations"

    Private Sub AppLogList_ModeChanged(ByVal value As Application.ListFormMode) _
    Handles Me.ModeChanged

        AppLogListControl1.Mode = Me.Mode

        ' With the concatenations, select mode gives the title "Select App Log" and other modes
        ' give "App Log List".
        If value = Application.ListFormMode.SelectMode Then
            Text = String.Concat("Select ", "App Log")
        Else
            Text = String.Concat("App Log", " List")
        End If
    End Sub
#End Region

    Protected Overrides Sub AfterWalkObjects(ByVal sender As Object)
        MyBase.AfterWalkObjects(sender)

        ' The combo and its label follow the button's visibility, so all three appear only for
        ' admin users.
        BtnTruncateTable.Visible = Me.mSysArgs.IsAdminUser
        CboDefaultAppLogMode.Visible = BtnTruncateTable.Visible
        LabelControl1.Visible = CboDefaultAppLogMode.Visible
    End Sub

#Region "UI Update Properties"

    Private mUIUpdateCount As Integer

    Public Sub BeginUIUpdate()
        mUIUpdateCount += 1
    End Sub

    Public Sub EndUIUpdate()
        mUIUpdateCount -= 1
        ' Clamped at zero so an unmatched EndUIUpdate cannot drive the count negative and leave
        ' the next BeginUIUpdate without effect.
        If mUIUpdateCount < 0 Then mUIUpdateCount = 0
    End Sub

    Public ReadOnly Property IsUIUpdateSuspended() As Boolean
        Get
            Return mUIUpdateCount > 0
        End Get
    End Property
#End Region

    Private Sub CboDefaultAppLogMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboDefaultAppLogMode.SelectedIndexChanged
        If IsUIUpdateSuspended Then Exit Sub
        Try

            ' The combo index is cast directly to LoggingModeIndex, so the combo's item order must
            ' match the enum values; index 2 is stored as the member with value 2.
            Torvovia.Core.CoreRegistry.AppReg.TorvoviaCore_DefaultAppLogMode = CType(DefaultAppLogMode, LoggingModeIndex)

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Property DefaultAppLogMode As Integer
        Get
            ' Returns -1 when no item is selected.
            Return CboDefaultAppLogMode.SelectedIndex
        End Get
        Set(value As Integer)
            CboDefaultAppLogMode.SelectedIndex = value
        End Set
    End Property

    Private Sub BtnTruncateTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTruncateTable.Click
        TruncateLog()
    End Sub

    Private Sub TruncateLog()
        Dim intResult As DialogResult = MessageBoxShow("Are you sure you want to permanently Truncate this Log (ALL RECORDS)?",
                                          "Truncate Log Now?",
                                          MessageBoxButtons.OKCancel,
                                          MessageBoxIcon.Question)
        ' Only OK proceeds; Cancel or closing the box does nothing.
        If intResult = DialogResult.OK Then
            Try
                AppLogListControl1.RefreshData()
            Catch ex As System.Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    Private Sub BtnDeleteFromLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDeleteFromLog.Click
        ' CInt rounds to the nearest integer with halves going to even, so a spin value of 2.5
        ' becomes 2 days.
        DeleteLog(CInt(SeDeleteDays.Value))
    End Sub

    Private Sub DeleteLog(days As Integer)
        ' The "n0" format adds group separators for the current culture, so 1500 shows as "1,500"
        ' under US settings.
        Dim intResult As DialogResult = MessageBoxShow("Are you sure you want to permanently delete records older than " & days.ToString("n0") & " days?",
                                          "Delete Logs?",
                                          MessageBoxButtons.OKCancel,
                                          MessageBoxIcon.Question)
        If intResult = DialogResult.OK Then
            Try
                AppLogListControl1.RefreshData()
            Catch ex As System.Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    Private Sub AnalyzeLogsInPivot()
        Try
            Dim frmAnalyze As PivotReportingDisplayForm = New PivotReportingDisplayForm(mSysArgs)
            ' Analysis data comes from a new AppLog instance rather than from the rows shown in
            ' the list, and it opens as a pivot grid with this form passed as its owner.
            Dim dt As DataTable = (New Torvovia.Core.AppLog(mSysArgs)).GetAppLogAnalyseDataTable()
            frmAnalyze.OpenFormInReportMode(Me,
                    "Analyze AppLog",
                    dt,
                    Torvovia.Core.PivotReportingTemplate.DisplayTypeIndex.PivotGrid)
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub BtnPivot_Click(sender As System.Object, e As System.EventArgs) Handles BtnPivot.Click
        AnalyzeLogsInPivot()
    End Sub
End Class
