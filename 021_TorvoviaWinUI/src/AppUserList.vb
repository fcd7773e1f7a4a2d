''' <summary>
''' A list form that hosts an app user list control and passes it the system arguments, the
''' multi-select setting and the list mode. In select mode, OK or a record double-click sends the
''' selected key value as an object-events message under the configured message id. The form adds
''' itself to Application.Forms when built and removes itself once closed. Closing first asks the
''' control to save changes, and that prompt can cancel the close.
''' </summary>
Public Class AppUserList : Inherits Torvovia.WinUI.BaseForms.BaseListForm


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        Application.Forms.Add(Me)

        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents

        Me.AppUserListControl1.Init(sysArgs)
    End Sub

    Private Sub AppUserList_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs only after FormClosing let the close go ahead.
        Me.AppUserListControl1.Close()

        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return Me.AppUserListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            Me.AppUserListControl1.AllowMultiSelect = Value
        End Set
    End Property

    Private mSelectMessageID As Long
    Public Property SelectMessageId() As Long
        Get
            Return Me.mSelectMessageID
        End Get
        Set(Value As Long)
            Me.mSelectMessageID = Value
        End Set
    End Property

    Public Sub OpenForm()
        Me.LoadListControls()
        Me.Show()
    End Sub
    Public Sub LoadListControls()
    End Sub


    Private Sub AppUserList_OkClicked() Handles Me.OkClicked
        ' Parses as (id = 0) = False, so a message goes out only for a non-zero id; for example,
        ' id 5 sends SelectedKeyValue under message 5.
        If Me.mSelectMessageID = 0 = False Then
            mSysArgs.ObjectEvents.SendMessage(Me.mSelectMessageID, Me.AppUserListControl1.SelectedKeyValue)
            ' Resetting to 0 means a second OK on the same form sends nothing.
            Me.mSelectMessageID = 0
        End If
        Me.Close()
    End Sub

    Private Sub AppUserList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Any failure while loading the icon is swallowed and the form keeps its default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(DirectCast(ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.AppUser).Name), System.Drawing.Bitmap))
        Catch
        End Try
    End Sub

    Private Sub AppUserList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim res = Me.AppUserListControl1.AskToSaveChanges(Me.Text)
            ' A Cancel answer from the save prompt keeps the form open, so FormClosed does not
            ' run.
            If res = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(sender:=Me, ex:=ex)
        End Try
    End Sub

    Private Sub AppUserList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub AppUserListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles AppUserListControl1.RecordDoubleClicked
        ' In other modes a double-click only goes to the control and does not close the form.
        If Me.Mode = Application.ListFormMode.SelectMode Then
            AppUserList_OkClicked()
        End If
    End Sub

    Private Sub AppUserList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged
        ' Copies the mode from the form rather than using the event argument.
        Me.AppUserListControl1.Mode = Me.Mode

        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "App User"
        Else
            Me.Text = "App User" & " List"
        End If
    End Sub
End Class
