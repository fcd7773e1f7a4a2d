' Shows a list of user groups with two tabs, one for the users and one for the security groups
' linked to the selected group. CurrentId turns the list control's selection into one integer id.
' Each record change or tab switch passes that id to the grid on the visible tab only. Callers
' build the form with system arguments, may set SelectMessageId, then call OpenForm. OK sends the
' selected key through the object events under that message id and then closes. Closing asks first
' whether to save pending changes, and the user can cancel it.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms
Imports System.Windows.Forms


Public Class AppUserGroupList

    Private mCurrentId As Integer

    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Application.Forms.Add(Me)

        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        ' These fields must be set before the grid Init calls below, because both grids build
        ' their data objects from mSysArgs.
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents


        AppUserGroupListControl1.Init(sysArgs)
        AppUserGroupUsersGridInit()
        AppSecurityGroupsGridInit()


    End Sub


    Private Sub AppUserGroupList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        AppUserGroupListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing

        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return AppUserGroupListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            AppUserGroupListControl1.AllowMultiSelect = value
        End Set
    End Property

    Private mSelectMessageID As Long
    ''' <summary>
    ''' This message id is sent with the selected key when OK is clicked, and zero means no message
    ''' is sent.
    ''' </summary>
    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal value As Long)
            mSelectMessageID = value
        End Set
    End Property

    Public Sub MakeSecurityTabVisible()
        ' Changing the page raises SelectedPageChanged, whose handler fills the security grid for
        ' the current group.
        XtraTabControlMain.SelectedTabPage = XtraTabPageSecurity
    End Sub

    Public Sub OpenForm()
        ' The list is refreshed before the tab grid, so the grid gets its id from the reloaded
        ' selection before the form appears.
        LoadListControls()
        AppUserGroupListControl1.RefreshData()
        XtraTabControlMainTabRefresh()
        Show()
    End Sub

    Public Sub LoadListControls()

    End Sub

    Private Sub AppUserGroupList_OkClicked() Handles Me.OkClicked
        ' Nothing for a Long is 0, so the message goes out only when an id was set. It is reset
        ' afterwards so a repeated OK does not send it again.
        If Not mSelectMessageID = Nothing Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, AppUserGroupListControl1.SelectedKeyValue)
            mSelectMessageID = Nothing
        End If
        Close()
    End Sub

    Private Sub AppUserGroupList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            Dim result As MsgBoxResult
            result = AppUserGroupListControl1.AskToSaveChanges(Text)
            ' Choosing Cancel at the save prompt keeps the form open and leaves both list controls
            ' open. If an exception occurs, it is shown and the close goes ahead.
            If result = MsgBoxResult.Cancel Then
                e.Cancel = True
                Return
            End If
            AppUserGroupListControl1.Close()
            AppUserGroupToObjectSecurityGroupListControl1.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Private Sub AppUserGroupList_CancelClicked() Handles Me.CancelClicked
        Close()
    End Sub

    ''' <summary>
    ''' For example, a multi-select key list {7, 9} yields 7, an empty list yields 0, and a key that
    ''' CInt cannot convert ends in the Catch, which also returns 0.
    ''' </summary>
    Private ReadOnly Property CurrentId() As Integer
        Get
            Try
                If TypeOf AppUserGroupListControl1.SelectedKeyValue Is IList Then
                    Dim list As IList = AppUserGroupListControl1.SelectedKeyValue
                    If list.Count > 0 Then
                        Return CInt(list(0))
                    Else
                        Return 0
                    End If
                Else
                    Return CInt(AppUserGroupListControl1.SelectedKeyValue)
                End If
            Catch
                Return 0
            End Try
        End Get
    End Property

    Private Sub AppUserGroupListControl1_RecordChanged(ByVal sender As Object, ByVal rowHandle As Integer, ByVal previousRowHandle As Integer, ByVal keyValue As Object) Handles AppUserGroupListControl1.RecordChanged
        Try
            XtraTabControlMainTabRefresh()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub


    Private Sub XtraTabControlMain_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabControlMain.SelectedPageChanged
        Try
            XtraTabControlMainTabRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Private Sub XtraTabControlMainTabRefresh()
        ' Only the visible tab's grid is refreshed, and an index other than 0 or 1 leaves both
        ' grids unchanged.
        Select Case XtraTabControlMain.SelectedTabPageIndex
            Case 0 : AppUserGroupUsersGridRefresh()
            Case 1 : AppSecurityGroupsGridRefresh()

        End Select
    End Sub

    Private Sub AppSecurityGroupsGridInit()
        AppUserGroupToObjectSecurityGroupListControl1.Init(New AppUserGroupToObjectSecurityGroup(mSysArgs))
    End Sub

    Private Sub AppSecurityGroupsGridRefresh()
        With AppUserGroupToObjectSecurityGroupListControl1
            ' A zero id, which stands for no usable selection, is passed to the grid as -1 instead
            ' of 0.
            If CurrentId = 0 Then
                .AppUserGroupId = -1
            Else
                .AppUserGroupId = CurrentId
            End If
        End With
    End Sub

    Private Sub AppUserGroupUsersGridInit()
        AppUserToAppUserGroupListControl1.Init(New AppUserToAppUserGroup(mSysArgs))
    End Sub

    Private Sub AppUserGroupUsersGridRefresh()
        With AppUserToAppUserGroupListControl1
            ' A zero id is sent to the grid as -1, the same mapping used for the security groups
            ' grid.
            If CurrentId = 0 Then
                .AppUserGroupId = -1
            Else
                .AppUserGroupId = CurrentId
            End If
        End With
    End Sub

    Private Sub AppUserGroupList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Sets the form background to the color of the active skin.
        Me.BackColor = UIHelper.GetCurrentSkinColor
    End Sub
End Class
