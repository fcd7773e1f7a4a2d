' Hosts an error log list control as a form that adds itself to Application.Forms when constructed
' and removes itself once closed. Callers construct it with system arguments, may set
' multi-select, grid layout preservation and a message ID, then call OpenForm to sync the preview
' checkbox and show it. On OK, a non-zero message ID sends the control's selected key through the
' object events before the form closes. Any close first asks the control to save changes, and the
' user can cancel the close there.
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class ErrorLogList

    ''' <summary>
    ''' True while OpenForm copies the grid's preview setting into the checkbox, so the
    ''' CheckedChanged handler does not write that value back.
    ''' </summary>
    Private mIsLoading As Boolean
    ''' <summary>
    ''' Zero means OK sends no message.
    ''' </summary>
    Private mSelectMessageID As Long

    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Application.Forms.Add(Me)

        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        ErrorLogListControl1.Init(sysArgs)
    End Sub

    Private Sub ErrorLogList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ErrorLogListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub


    Public Property AllowMultiSelect() As Boolean
        Get
            Return (ErrorLogListControl1.AllowMultiSelect)
        End Get
        Set(ByVal value As Boolean)
            ErrorLogListControl1.AllowMultiSelect = value
        End Set
    End Property

    Public Property SelectMessageId() As Long
        Get
            Return (mSelectMessageID)
        End Get
        Set(ByVal value As Long)
            mSelectMessageID = value
        End Set
    End Property

    ''' <summary>
    ''' The key is always stored, but an empty or Nothing key forces preservation Off whatever
    ''' option is passed.
    ''' </summary>
    Public Sub SetGridLayoutPreserve(ByVal preserveOption As GridLayoutPeserveOption, ByVal layoutKey As String)
        ErrorLogListControl1.GridLayoutKey = layoutKey
        If String.IsNullOrEmpty(layoutKey) = True Then
            ErrorLogListControl1.GridLayoutPreserve = GridLayoutPeserveOption.Off
        Else
            ErrorLogListControl1.GridLayoutPreserve = preserveOption
        End If
    End Sub

    Public Sub OpenForm()
        ' Set before the checkbox assignment so its CheckedChanged handler returns early.
        mIsLoading = True
        LoadListControls()
        ChkShowPreviewLines.Checked = ErrorLogListControl1.GridShowPreview
        mIsLoading = False
        Me.Show()
    End Sub

    Public Sub LoadListControls()
    End Sub

    Private Sub ErrorLogList_OkClicked() Handles Me.OkClicked
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, ErrorLogListControl1.SelectedKeyValue)
            ' Cleared after sending so the same ID is not sent again.
            mSelectMessageID = 0
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs before FormClosed; cancelling here keeps the form open and skips the cleanup in
    ''' FormClosed.
    ''' </summary>
    Private Sub ErrorLogList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim rtn As MsgBoxResult
            rtn = Me.ErrorLogListControl1.AskToSaveChanges(Me.Text)
            If rtn = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            ' An error from the save prompt is shown, and the close still goes ahead because
            ' e.Cancel stays unset.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ErrorLogList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub ChkShowPreviewLines_CheckedChanged(sender As Object, e As EventArgs) Handles ChkShowPreviewLines.CheckedChanged
        If mIsLoading Then Return
        ErrorLogListControl1.GridShowPreview = ChkShowPreviewLines.Checked
    End Sub

End Class
