' Hosts an AppUserToAppUserGroupListControl in a list form that can pass the chosen key to other
' code. The constructor registers the form in Application.Forms and initialises the control, and
' FormClosed undoes both. OK and Cancel both close the form, and FormClosing first asks the
' control whether to save. Only a close started by OK that is not cancelled sends SelectedKeyValue
' through ObjectEvents, and only when SelectMessageId is nonzero.
Imports Torvovia.Interfaces

Public Class AppUserToAppUserGroupList
    Inherits BaseForms.BaseListForm
    Private mSelectMessageID As Long
    Private mOkClicked As Boolean

    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Application.Forms.Add(Me)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        Me.objObjectEvents = sysArgs.ObjectEvents

        Me.AppUserToAppUserGroupListControl1.Init(sysArgs)

    End Sub

    Private Sub AppUserToAppUserGroupList_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.AppUserToAppUserGroupListControl1.Close()
        objObjectEvents = Nothing ' do not destroy the eventer.
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return Me.AppUserToAppUserGroupListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            Me.AppUserToAppUserGroupListControl1.AllowMultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Zero means no message is sent, so a caller sets this before opening the form to receive the
    ''' selected key.
    ''' </summary>
    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal value As Long)
            mSelectMessageID = value
        End Set
    End Property

#Region " Form Methods"

    Public Sub OpenForm()
        Me.LoadListControls()
        Me.Show()
    End Sub

    Public Sub LoadListControls()
    End Sub

#End Region

    Private Sub AppUserToAppUserGroupList_OkClicked() Handles MyBase.OkClicked
        ' The selection is sent from FormClosing, only once the save prompt lets the window close.
        mOkClicked = True
        Me.Close()
        ' Reset after Close returns so that a later Cancel or title-bar close does not send the
        ' selection.
        mOkClicked = False
    End Sub

    Private Sub AppUserToAppUserGroupList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim loResult As MsgBoxResult = Me.AppUserToAppUserGroupListControl1.AskToSaveChanges(Me.Text)
            If loResult = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
        If Not e.Cancel AndAlso mOkClicked AndAlso Me.mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, Me.AppUserToAppUserGroupListControl1.SelectedKeyValue)
            ' Cleared so that one assignment sends at most one message.
            mSelectMessageID = 0
        End If
    End Sub

    Private Sub AppUserToAppUserGroupList_CancelClicked() Handles MyBase.CancelClicked
        Me.Close()
    End Sub

End Class
