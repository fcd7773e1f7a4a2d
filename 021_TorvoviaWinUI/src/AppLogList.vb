' Lists application log entries through an embedded list control, either for browsing or for
' picking one entry whose key is then sent out as a message. The constructor must store the system
' arguments before OpenForm runs. OpenForm registers the form, keeps the shared object events,
' initialises the list control, loads the default log mode selector and then shows the form. Admin
' users also get controls to truncate the log and change the stored default logging mode. Any user
' can delete entries older than a number of days or open a pivot chart of log data, and closing
' asks about unsaved changes before releasing references.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.WinUI.BaseListControl
Imports Torvovia.Reporting
Imports DevExpress.XtraEditors
Imports Torvovia.WinUI.BaseForms

Public Class AppLogList
    Inherits BaseListForm

#Region " Constructors "

    Public Sub New()
        ' Delegates with the shared common system arguments, so both constructors pass through the
        ' same null check.
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Rejecting Nothing here matters because every handler later calls members of mSysArgs
        ' without checking it.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs

    End Sub


    ''' <summary>
    ''' Runs only when FormClosing was not cancelled, and undoes what OpenForm added: the list
    ''' control, the events reference and the entry in Application.Forms.
    ''' </summary>
    Private Sub AppLogList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'Close the control and drop the references
        AppLogListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub


#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Allow users to select more than 1 row in the grid
    ''' </summary>
    Public Property AllowMultiSelect() As Boolean
        Get
            Return AppLogListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            AppLogListControl1.AllowMultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Message id sent on OK together with the selected key; zero means no message is sent.
    ''' </summary>
    Private mSelectMessageID As Long
    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal value As Long)
            mSelectMessageID = value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Set up the form in list mode
    ''' </summary>
    Public Sub OpenForm()

        Application.Forms.Add(Me) 'Track this form

        objObjectEvents = mSysArgs.ObjectEvents 'keep a refernence to the module-level events

        AppLogListControl1.Init(mSysArgs)

        LoadListControls()

        Show()

    End Sub

    Public Sub LoadListControls()
        ' Raising the update count makes the SelectedIndexChanged fired by setting
        ' DefaultAppLogMode exit early, instead of writing the just-read value back to the
        ' registry.
        BeginUIUpdate()

        Try
            DefaultAppLogMode = CoreRegistry.AppReg.TorvoviaCore_DefaultAppLogMode
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

        ' Still reached when the registry read fails, because that exception is caught and shown,
        ' so the count always returns to its earlier level.
        EndUIUpdate()
    End Sub

    Private Sub AppLogList_OkClicked() Handles Me.OkClicked

        ' Comparing a Long with Nothing compares it with zero. Resetting the id after sending
        ' stops a second OK from sending the message again.
        If mSelectMessageID <> Nothing Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, AppLogListControl1.SelectedKeyValue)
            mSelectMessageID = Nothing
        End If

        Me.Close()

    End Sub

#End Region


#Region " Overriden BaseForm Form Events"

    Private Sub AppLogList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(AppLog).Name), Bitmap))
        Catch
        End Try
    End Sub


    Private Sub AppLogList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim UserResponse As MsgBoxResult
        Try
            UserResponse = AppLogListControl1.AskToSaveChanges(Text)
            ' Only Cancel keeps the form open; Yes or No let the close go ahead.
            If UserResponse = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub AppLogList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub AppLogListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles AppLogListControl1.RecordDoubleClicked

        ' A double-click counts as OK only in select mode; in list mode it does nothing here.
        If Mode = Application.ListFormMode.SelectMode Then
            AppLogList_OkClicked()
        End If

    End Sub

    Private Sub AppLogList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged

        ' Keeps the list control's mode in step with the form. The caption then reads "Select App
        ' Log" in select mode and "App Log List" otherwise.
        AppLogListControl1.Mode = Mode

        If value = Application.ListFormMode.SelectMode Then
            Text = "Select " & "App Log"
        Else
            Text = "App Log" & " List"
        End If

    End Sub

#End Region


#Region " Instance Methods "

    Protected Overrides Sub AfterWalkObjects(ByVal sender As Object)
        MyBase.AfterWalkObjects(sender)

        ' Show or hide the truncate table button underneath the Log grid
        BtnTruncateTable.Visible = mSysArgs.IsAdminUser
        ' The mode combo and its label follow the truncate button, so all three are visible only
        ' for admin users.
        CboDefaultAppLogMode.Visible = BtnTruncateTable.Visible
        LabelControl1.Visible = CboDefaultAppLogMode.Visible

    End Sub

#End Region

#Region " UI Update Methods "

    Private mUIUpdateCount As Integer
    Public Sub BeginUIUpdate()
        mUIUpdateCount += 1
    End Sub
    Public Sub EndUIUpdate()
        mUIUpdateCount -= 1
        ' The clamp stops an unmatched EndUIUpdate from leaving the count negative, which would
        ' make the next BeginUIUpdate fail to suspend updates.
        If mUIUpdateCount < 0 Then mUIUpdateCount = 0
    End Sub
    Public ReadOnly Property IsUIUpdateSuspended() As Boolean
        Get
            Return mUIUpdateCount > 0
        End Get
    End Property

#End Region

#Region " Control Event Handlers "

    Private Sub CboDefaultAppLogMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboDefaultAppLogMode.SelectedIndexChanged
        If IsUIUpdateSuspended = True Then Exit Sub

        Try
            ' The selected index is cast straight to LoggingModeIndex, so the combo's item order
            ' must match the enum's numeric values.
            CoreRegistry.AppReg.TorvoviaCore_DefaultAppLogMode = CType(DefaultAppLogMode, Logging.Worker.LoggingModeIndex)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub


    Private Property DefaultAppLogMode() As Integer
        Get
            ' SelectedIndex is -1 when no item is selected.
            Return CboDefaultAppLogMode.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            CboDefaultAppLogMode.SelectedIndex = value
        End Set
    End Property

#End Region

#Region " Log Administration "

    Private Sub BtnTruncateTable_Click(sender As Object, e As EventArgs) Handles BtnTruncateTable.Click
        TruncateLog()
    End Sub

    Private Sub TruncateLog()

        ' Any answer other than OK, including closing the box, leaves the table untouched.
        If MessageBoxShow("Are you sure you want to permanently Truncate this Log (ALL RECORDS)?", "Truncate Log Now?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        Try
            AppLogListControl1.BusinessObject.TruncateTable()
            ' Refreshing after the change shows the remaining rows. If the operation throws, the
            ' refresh is skipped and the error is shown instead.
            AppLogListControl1.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub


    Private Sub BtnDeleteFromLog_Click(sender As Object, e As EventArgs) Handles BtnDeleteFromLog.Click
        ' CInt rounds the spin editor's value to a whole number of days; for example, 2.5 becomes
        ' 2 under banker's rounding.
        DeleteLog(CInt(SeDeleteDays.Value))
    End Sub

    Private Sub DeleteLog(ByVal days As Integer)

        If MessageBoxShow("Are you sure you want to permanently delete records older than " & days.ToString("n0") & " days?", "Delete Logs?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        Try
            AppLogListControl1.BusinessObject.DeleteLog(days)
            AppLogListControl1.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Private Sub AnalyzeLogsInPivot()

        Try
            Dim Viewer As New PivotReportingDisplayForm(mSysArgs)
            ' The chart data comes from a new AppLog object rather than from the list control's
            ' business object.
            Dim dt As DataTable = New AppLog(mSysArgs).GetAppLogAnalyseDataTable()
            Viewer.OpenFormInReportMode(Me, "Analyze AppLog", dt, PivotReportingTemplate.DisplayTypeIndex.Chart)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub
    Private Sub BtnPivot_Click(sender As Object, e As EventArgs) Handles BtnPivot.Click
        AnalyzeLogsInPivot()
    End Sub

#End Region
End Class
