''' <summary>
''' A list form that hosts an error-log list control, hands it the system arguments on construction
''' and closes it along with the form. Callers set multi-select, grid layout preservation and a
''' message id before calling OpenForm. OpenForm copies the control's preview setting into the
''' checkbox while suppressing that checkbox's change handler, then shows the form. On OK, if a
''' message id was set, the selected key value is sent through the object events and the id is
''' cleared. OK and Cancel both close the form, and closing stops only when the control's save
''' prompt returns Cancel.
''' </summary>
Public Class MinErrorLogList : Inherits BaseForms.BaseListForm

    Private mIsLoading As Boolean
    Private mSelectMessageID As Long

    Sub New(sysArgs As Interfaces.ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Application.Forms.Add(Me)

        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        Else
            mSysArgs = sysArgs
            objObjectEvents = sysArgs.ObjectEvents
            ErrorLogListControl1.Init(sysArgs)
        End If

    End Sub

    Private Sub ErrorLogList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ErrorLogListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return ErrorLogListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            ErrorLogListControl1.AllowMultiSelect = value
        End Set
    End Property

    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal value As Long)
            mSelectMessageID = value
        End Set
    End Property

    Public Sub SetGridLayoutPreserve(preserveOption As GridLayoutPeserveOption, layoutKey As String)

        ErrorLogListControl1.GridLayoutKey = layoutKey
        ' A missing or empty key forces preservation Off whatever preserveOption is, though the
        ' key is still stored on the control.
        If String.IsNullOrEmpty(layoutKey) Then
            ErrorLogListControl1.GridLayoutPreserve = GridLayoutPeserveOption.Off
        Else
            ErrorLogListControl1.GridLayoutPreserve = preserveOption
        End If

    End Sub

    Public Sub OpenForm()

        ' While this flag is set, the checkbox sync below does not write back to the control.
        mIsLoading = True

        LoadListControls()
        Me.ChkShowPreviewLines.Checked = Me.ErrorLogListControl1.GridShowPreview
        mIsLoading = False
        Show()

    End Sub

    Public Sub LoadListControls()

        'Reserved for Future Programming

    End Sub

    Private Sub ErrorLogList_OkClicked() Handles Me.OkClicked
        ' Zero means no message was requested; resetting it afterwards prevents a second send.
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, ErrorLogListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If
        Close()
    End Sub

    Private Sub ErrorLogList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Dim Resp As MsgBoxResult

        Try
            Resp = ErrorLogListControl1.AskToSaveChanges(Me.Text)
            ' Any answer other than Cancel lets the form close, and an exception is shown without
            ' cancelling the close.
            If Resp = MsgBoxResult.Cancel Then e.Cancel = True

        Catch ex As Exception

            mSysArgs.ShowErr(Me, ex)

        End Try

    End Sub

    Private Sub ErrorLogList_CancelClicked() Handles Me.CancelClicked
        Close()
    End Sub

    Private Sub ChkShowPreviewLines_CheckedChanged(sender As Object, e As EventArgs) Handles ChkShowPreviewLines.CheckedChanged

        If Not mIsLoading Then
            Me.ErrorLogListControl1.GridShowPreview = Me.ChkShowPreviewLines.Checked
        End If

    End Sub

End Class
