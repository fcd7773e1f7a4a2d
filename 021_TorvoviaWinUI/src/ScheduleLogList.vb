' Shows a list of schedule log records by hosting a list control and linking it to the system
' arguments and their object events. Callers construct the form, set its properties, then call
' OpenForm, which registers the form, initialises the control and shows it. Closing unregisters
' the form and drops its references. In select mode, OK or a double-click sends the selected key
' once, under the SelectMessageId message.
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.Core

Public Class ScheduleLogList
   Inherits BaseListForm

#Region "Creation Code"

   Public Sub New()
      ' Delegates to the main constructor with the shared common system arguments.
      MyClass.New(BaseBusinessClass.SysArgsCommon)
   End Sub

   Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      If sysArgs Is Nothing Then
         Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
      End If
      ' OpenForm and the event handlers all use this reference, and it is cleared on close, so
      ' OpenForm works only before the form closes.
      mSysArgs = sysArgs
   End Sub

   Private Sub ScheduleLogList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
      ScheduleLogListControl1.Close()
      objObjectEvents = Nothing

      mSysArgs = Nothing ' Zero the reference so no more calls can be made to it by this form.
      Application.Forms.Remove(Me)
   End Sub

#End Region

#Region "Public Properties"

   Public Property AllowMultiSelect As Boolean
      Get
         Return ScheduleLogListControl1.AllowMultiSelect
      End Get
      Set(ByVal value As Boolean)
         ScheduleLogListControl1.AllowMultiSelect = value
      End Set
   End Property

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

#Region "Open Form"


   Public Sub OpenForm()
      Application.Forms.Add(Me)
      ' The events reference is taken before the control is initialised and shown.
      objObjectEvents = mSysArgs.ObjectEvents
      ScheduleLogListControl1.Init(mSysArgs)

      MyClass.LoadListControls()
      MyClass.Show()
   End Sub

   Public Sub LoadListControls()

   End Sub

#End Region

#Region "Standard Form Functionality"

   Private Sub ScheduleLogList_OkClicked() Handles Me.OkClicked
      ' For a Long, Nothing is 0, so an ID of 0 means no message is sent. Resetting it to 0 stops
      ' a repeated OK from sending again.
      If Not mSelectMessageID = Nothing Then
         mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, ScheduleLogListControl1.SelectedKeyValue)
         ' blank it out so as not to broadcast it again
         mSelectMessageID = Nothing
      End If
      Me.Close()
   End Sub

   Private Sub ScheduleLogList_Load(sender As Object, e As EventArgs) Handles Me.Load
      ' Load the form icon
      Try
         ' Any failure here is swallowed, so the form keeps its default icon.
         Using bmp As Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.ScheduleLog).Name), Bitmap)
            MyBase.Icon = ObjectImageManager.IconFromBitmap(bmp)
         End Using
      Catch
      End Try
   End Sub

   Private Sub ScheduleLogList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      Try
         ' This runs on every close, including after OK. If it throws, the error is shown and the
         ' close still goes ahead.
         Dim choice As MsgBoxResult = ScheduleLogListControl1.AskToSaveChanges(Me.Text)
         If choice = MsgBoxResult.Cancel Then
            ' cancel the close and leave as it is
            e.Cancel = True
         End If
      Catch ex As Exception
         mSysArgs.ShowErr(Me, ex)
      End Try
   End Sub

   Private Sub ScheduleLogList_CancelClicked() Handles MyBase.CancelClicked
      Me.Close()
   End Sub

   Private Sub ScheduleLogListControl1_RecordDoubleClicked(sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles ScheduleLogListControl1.RecordDoubleClicked
      ' A double-click acts as OK only in select mode.
      If Me.Mode = Torvovia.WinUI.Application.ListFormMode.SelectMode Then
         ScheduleLogList_OkClicked()
      End If
   End Sub

   Private Sub ScheduleLogList_ModeChanged(ByVal value As Application.ListFormMode) Handles Me.ModeChanged
      ' In select mode the title reads "Select " followed by the record type's display name.
      ScheduleLogListControl1.Mode = MyBase.Mode
      If value = Torvovia.WinUI.Application.ListFormMode.SelectMode Then
         Me.Text = "Select " & ScheduleLogListControl1.RecordTypeDisplayName
      Else
         Me.Text = ScheduleLogListControl1.RecordTypeDisplayName & ScheduleLogListControl1.DefaultTitle
      End If
   End Sub

#End Region

End Class
