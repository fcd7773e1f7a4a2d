Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraBars

Public Class AppObjectAuditActionToRecordList
    Inherits BaseForms.BaseListForm

    Public Sub New(sysArgs As ISystemArguments)
        Call MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Application.Forms.Add(Me)

        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        ' Save constructor parameters
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents

        ' Must follow InitializeComponent, which creates the list control.
        AppObjectAuditActionToRecordListControl1.Init(sysArgs)
    End Sub

    Private Sub AppObjectAuditActionToRecordList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        AppObjectAuditActionToRecordListControl1.Close()

        objObjectEvents = Nothing
        mSysArgs = Nothing
        ' Pairs with the Add in the constructor so the closed form is no longer listed in
        ' Application.Forms.
        Application.Forms.Remove(Me)
    End Sub

    ''' <summary>
    ''' Save off a local copy of the select message id.
    ''' It will be sent when the OK button is clicked.
    ''' </summary>
    ''' <remarks></remarks>
    Private mSelectMessageID As Long
    Public Property AllowMultiSelect() As Boolean
        Get
            Return AppObjectAuditActionToRecordListControl1.AllowMultiSelect
        End Get
        Set
            AppObjectAuditActionToRecordListControl1.AllowMultiSelect = Value
        End Set
    End Property
    Public Property SelectMessageId() As Long
        Get
            Return Me.mSelectMessageID
        End Get
        Set(ByVal value As Long)
            Me.mSelectMessageID = value
        End Set
    End Property
    ''' <summary>
    ''' Loads data in list and shows form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenForm()
        LoadListControls()
        Show()
    End Sub

    Public Sub LoadListControls()
    End Sub

    Private Sub AppObjectAuditActionToRecordList_OkClicked() Handles Me.OkClicked
        ' Send the actual select message back to the session
        If Me.mSelectMessageID <> 0 Then
            ' A zero message id means no caller is waiting for a selection, so nothing is sent and
            ' the form just closes.
            mSysArgs.ObjectEvents.SendMessage(Me.mSelectMessageID, Me.AppObjectAuditActionToRecordListControl1.SelectedKeyValue)
            ' Cleared after sending so a later OK or double-click cannot send the same select
            ' message again.
            mSelectMessageID = 0
        End If
        Close()
    End Sub
    Private Sub AppObjectAuditActionToRecordList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Any failure loading or converting the object image is ignored and the form keeps its
            ' default icon.
            Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(AppObjectAuditActionToRecord).Name), Bitmap))
        Catch
        End Try
    End Sub

    Private Sub AppObjectAuditActionToRecordList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' ask to save any changes - note that if this is a selection list
            ' then AskToSaveChanges() will just cancel any edits
            Dim result As MsgBoxResult = AppObjectAuditActionToRecordListControl1.AskToSaveChanges(Me.Text)
            If result = MsgBoxResult.Cancel Then
                ' Cancel from the save prompt keeps the form open; any other answer lets it close.
                e.Cancel = True
            End If
        Catch ex As Exception
            ' An error while asking to save is shown but does not cancel the close, so the form
            ' still closes.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub AppObjectAuditActionToRecordList_CancelClicked() Handles Me.CancelClicked
        Close()
    End Sub
    Private Sub AppObjectAuditActionToRecordListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles AppObjectAuditActionToRecordListControl1.RecordDoubleClicked
        ' Outside select mode a double-click does nothing here.
        If MyBase.Mode = Application.ListFormMode.SelectMode Then
            ' The double click acts the same as pressing the OK button in select mode
            AppObjectAuditActionToRecordList_OkClicked()
        End If
    End Sub


    ''' <summary>
    ''' Passes the mode on to the list control and sets the form text.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AppObjectAuditActionToRecordList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged
        Me.AppObjectAuditActionToRecordListControl1.Mode = Me.Mode

        ' Set the text on the form depending on what mode it is in
        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "App Object Audit Action To Record"
        Else
            Me.Text = "App Object Audit Action To Record" & " List"
        End If
    End Sub


End Class
