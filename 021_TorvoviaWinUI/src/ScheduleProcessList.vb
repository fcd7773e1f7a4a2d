' Wraps ScheduleProcessListControl1 in a list form that either browses schedule processes or, in
' select mode, returns a chosen one. OpenForm registers the form in Application.Forms and
' initialises the control with the system arguments before showing it. FormClosed undoes that
' registration and drops the references. A selection leaves the form as a message sent through
' ObjectEvents, carrying the control's selected key under the ID the caller put in
' SelectMessageId.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class ScheduleProcessList

    Inherits BaseForms.BaseListForm

    Public Sub New()

        ' Falls back to the shared SysArgsCommon, so the null check in the other constructor also
        ' applies to it.
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub

    ''' <summary>
    ''' Creates a new instance of the form using sysargs instance
    ''' </summary>
    Public Sub New(sysArgs As Interfaces.ISystemArguments)
        InitializeComponent()
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        Else
            mSysArgs = sysArgs
        End If
    End Sub

    Private Sub ScheduleProcessList_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ScheduleProcessListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return ScheduleProcessListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            ScheduleProcessListControl1.AllowMultiSelect = Value
        End Set
    End Property

    Private mSelectMessageID As Long
    Public Property SelectMessageId As Long
        Get
            Return mSelectMessageID
        End Get
        Set(value As Long)
            mSelectMessageID = value
        End Set
    End Property

    Public Sub OpenForm()
        Application.Forms.Add(Me)
        objObjectEvents = mSysArgs.ObjectEvents
        ' The control gets its system arguments here, after the form is registered and before it
        ' is shown.
        ScheduleProcessListControl1.Init(mSysArgs)
        LoadListControls()
        Show()
    End Sub

    Public Sub LoadListControls()
    End Sub

    Private Sub ScheduleProcessList_OkClicked() Handles Me.OkClicked
        ' A nonzero ID converts to True, so with the default 0 nothing is sent and OK only closes
        ' the form. Resetting the ID to 0 afterwards stops a second send.
        If mSelectMessageID Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, ScheduleProcessListControl1.SelectedKeyValue)
            mSelectMessageID = Nothing
        End If
        Close()
    End Sub

    Private Sub ScheduleProcessList_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(ScheduleProcess).Name), System.Drawing.Bitmap))
        Catch
        End Try
    End Sub

    Private Sub ScheduleProcessList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Choosing Cancel in the save prompt keeps the form open. Any other answer lets it
            ' close, and an exception is reported without stopping the close.
            Dim iResult As MsgBoxResult = ScheduleProcessListControl1.AskToSaveChanges(Me.Text)
            If iResult = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ScheduleProcessList_CancelClicked() Handles Me.CancelClicked
        Close()
    End Sub

    Private Sub ScheduleProcessListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles ScheduleProcessListControl1.RecordDoubleClicked
        ' Double-clicking a row acts like OK only in select mode. In other modes this handler does
        ' nothing.
        If Mode = Application.ListFormMode.SelectMode Then
            ScheduleProcessList_OkClicked()
        End If
    End Sub

    Private Sub ScheduleProcessList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged
        ' Keeps the control's mode in step with the form's and retitles the window; for example,
        ' select mode gives "Select Schedule Process".
        ScheduleProcessListControl1.Mode = MyBase.Mode
        If value = Application.ListFormMode.SelectMode Then
            Text = "Select " & "Schedule Process"
        Else
            Text = "Schedule Process" & " List"
        End If
    End Sub

End Class
