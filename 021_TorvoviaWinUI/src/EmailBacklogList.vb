' Shows a window listing email backlog records through an embedded list control and, in select
' mode, sends the chosen record's key through the shared object-events channel. OpenForm registers
' the form in Application.Forms, initialises the control with the system arguments, then shows the
' window. Closing asks the control whether to save changes and stays open on Cancel; once closed,
' the form closes the control and unregisters itself. A selection is sent only if SelectMessageId
' was set beforehand.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <remarks>Supports Selecting</remarks>
Public Class EmailBacklogList


#Region "Constructors"

  Public Sub New()
    ' Falls back to the shared system arguments from BaseBusinessClass.
    Me.New(BaseBusinessClass.SysArgsCommon)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    If sysArgs Is Nothing Then
      Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
    End If
    ' OpenForm, OK handling and error reporting all read mSysArgs, so a null is rejected here
    ' instead of failing later.
    MyBase.mSysArgs = sysArgs
  End Sub

#End Region


  Private Sub EmailBacklogList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    ' Undoes OpenForm's registration, closing the list control first.
    EmailBacklogListControl1.Close()
    Application.Forms.Remove(Me)

  End Sub

  Public Property AllowMultiSelect As Boolean
    Get
      Return EmailBacklogListControl1.AllowMultiSelect
    End Get
    Set(value As Boolean)
      EmailBacklogListControl1.AllowMultiSelect = value
    End Set
  End Property

  Public Property SelectMessageId As Long
    Get
      Return mSelectMessageID
    End Get
    Set(ByVal value As Long)
      mSelectMessageID = value
    End Set
  End Property

  Private mSelectMessageID As Long

  Public Sub OpenForm()
    Application.Forms.Add(Me)
    objObjectEvents = mSysArgs.ObjectEvents
    EmailBacklogListControl1.Init(mSysArgs)

    LoadListControls()
    Show()
  End Sub

  Public Sub LoadListControls()
  End Sub

  Private Sub EmailBacklogList_OkClicked() Handles Me.OkClicked
    ' Zero means no message id was set, so OK simply closes without sending anything.
    If mSelectMessageID <> 0 Then
      mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, EmailBacklogListControl1.SelectedKeyValue)

      ' Reset so that a later OK, such as after a cancelled close, does not send the selection
      ' again.
      mSelectMessageID = 0
    End If
    Me.Close()
  End Sub

  Private Sub EmailBacklogList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    Try
      ' Icon errors are swallowed so a missing image never stops the form loading.
      Dim objImage = DirectCast(ObjectImageManager.LoadObjectImage(GetType(EmailBacklog).Name), System.Drawing.Bitmap)
      Me.Icon = ObjectImageManager.IconFromBitmap(objImage)
    Catch
      'Ignore errors
    End Try
  End Sub

  Private Sub EmailBacklogList_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
    Try
      Dim rep = EmailBacklogListControl1.AskToSaveChanges(Text)
      ' Only a Cancel answer keeps the form open; any other answer lets it close.
      If rep = vbCancel Then
        e.Cancel = True
      End If
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  Private Sub EmailBacklogList_CancelClicked() Handles Me.CancelClicked
    Me.Close()
  End Sub
  Private Sub EmailBacklogListControl1_RecordDoubleClicked(ByVal sender As Object,
                                                      ByVal rowHandle As Integer,
                                                      ByVal keyValue As Object) Handles EmailBacklogListControl1.RecordDoubleClicked
    ' A double-click acts as OK only in select mode.
    If Mode = Application.ListFormMode.SelectMode Then
      EmailBacklogList_OkClicked()
    End If
  End Sub

  Private Sub EmailBacklogList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged
    ' Keeps the control's mode in step with the form; SelectMode titles the window "Select Email
    ' Backlog", and any other mode gives "Email Backlog List".
    EmailBacklogListControl1.Mode = Mode
    If value = Application.ListFormMode.SelectMode Then
      Me.Text = "Select " & "Email Backlog"
    Else
      Me.Text = "Email Backlog" & " List"
    End If

  End Sub


 End Class
