' Shows a list of app user group to object security group records inside a hosted list control,
' and lets the user pick one. The constructor registers the form in Forms, checks sysArgs and
' hands it to the list control. OpenForm loads the list and then shows the form. On OK in select
' mode, the selected key is sent through the object events hub under SelectMessageId. Closing
' first asks the control whether to save changes, and the FormClosed handler then releases the
' control and the references.
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.Core
Imports Torvovia.Application

Public Class AppUserGroupToObjectSecurityGroupList

#Region " Constructor "

    ''' <summary>
    ''' Throws ArgumentNullException when sysArgs is null; otherwise keeps it and its event hub for
    ''' the OK handler and passes it to the list control.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        InitializeComponent()
        Forms.Add(Me)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        Me.mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        Me.AppUserGroupToObjectSecurityGroupListControl1.Init(sysArgs)
    End Sub
#End Region                                                                                            'Constructor

    ''' <summary>
    ''' Runs only when FormClosing did not cancel the close; it closes the list control, drops the
    ''' shared references and removes the form from Forms.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.AppUserGroupToObjectSecurityGroupListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Forms.Remove(Me)
    End Sub

#Region " Class Interface "
    Public Property AllowMultiSelect() As Boolean
        Get
            Return Me.AppUserGroupToObjectSecurityGroupListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            Me.AppUserGroupToObjectSecurityGroupListControl1.AllowMultiSelect = Value
        End Set
    End Property
    ''' <summary>
    ''' Message id used by the OK handler; zero means no selection message is sent.
    ''' </summary>
    Public Property SelectMessageId() As Long
        Get
            SelectMessageId = mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads the list controls before showing, so the form is not displayed before loading.
    ''' </summary>
    Public Sub OpenForm()
        Me.LoadListControls()
        Me.Show()
    End Sub

    Public Sub LoadListControls()
    End Sub

#End Region                                                                                             'Class Interface
#Region " Class state maintenance "
    Dim mSelectMessageID As Long
#End Region                                                                                             'Class state maintenance
#Region " Private methods and properties "

    ' Description: 'Ok' button clicked.
    Private Sub AppUserGroupToObjectSecurityGroupList_OkClicked() Handles Me.OkClicked
        ' With an id of 42, OK sends message 42 with the selected key and resets the id to 0, so a
        ' repeated OK after a cancelled close sends nothing more.
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, AppUserGroupToObjectSecurityGroupListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If
        Me.Close()
    End Sub

    Private Sub AppUserGroupToObjectSecurityGroupList_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Builds the form icon from the image stored under the record type's name; any failure is
        ' swallowed, so the form still opens without it.
        Try
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(Core.AppUserGroupToObjectSecurityGroup).Name), System.Drawing.Bitmap))
        Catch
        End Try
    End Sub

    Private Sub AppUserGroupToObjectSecurityGroupList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Passes the form title to the control's save prompt; only Cancel keeps the form open,
            ' and an exception is shown without blocking the close.
            Dim msgBoxResult As MsgBoxResult = AppUserGroupToObjectSecurityGroupListControl1.AskToSaveChanges(Me.Text)
            If msgBoxResult = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub                                                                               ' form will be cancelled: Exit.
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ' Description: 'Cancel' button clicked.
    Private Sub AppUserGroupToObjectSecurityGroupList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    'Description: Code to handle when the grid in the listcontrol is double clicked.
    Private Sub AppUserGroupToObjectSecurityGroupListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles AppUserGroupToObjectSecurityGroupListControl1.RecordDoubleClicked
        ' A double-click acts as OK only in select mode; other modes ignore it here.
        If Mode = Application.ListFormMode.SelectMode Then
            AppUserGroupToObjectSecurityGroupList_OkClicked()
        End If
    End Sub

    ' Description: This is additional code to handle the mode changing.
    Private Sub AppUserGroupToObjectSecurityGroupList_ModeChanged(ByVal Value As Application.ListFormMode) Handles Me.ModeChanged
        ' Keeps the control's mode in step with the form, and sets the title to "Select App User
        ' Group To Object Security Group" in select mode or "App User Group To Object Security
        ' Group List" otherwise.
        AppUserGroupToObjectSecurityGroupListControl1.Mode = Mode
        If Value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "App User Group To Object Security Group"
        Else
            Me.Text = "App User Group To Object Security Group" & " List"
        End If
    End Sub

#End Region                                                                                             'Private methods and properties
End Class
