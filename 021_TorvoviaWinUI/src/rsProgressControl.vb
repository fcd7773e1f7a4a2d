Imports System.Threading
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports Torvovia.Interfaces


''' <summary>
''' This is a control that runs on a background thread
''' to run longer processes and show the progress to the user
''' working on the screen. Preventing a waiting cursor.
''' </summary>
Public Class RsProgressControl
   ''' <summary>Store the system arguments for logging, reporting errors and core processing properties.</summary>
   Private mSysArgs As ISystemArguments

   Public Sub Init(ByVal sysArgs As ISystemArguments)
      mSysArgs = sysArgs
   End Sub
   ''' <summary>
   ''' Start the processing with the background worker
   ''' and process all events.
   ''' </summary>
   Public Sub Start()
      Start(Nothing)
   End Sub
   ''' <summary>
   ''' Start the processing with the background worker
   ''' and process all events.
   ''' </summary>
   ''' <param name="arg">The parameter object to pass to the back ground worker <see cref="BgwExportProgress"/></param>
   Public Sub Start(ByVal arg As Object)
      RaiseEvent ExportStarted()
      BtnProgressCancel.Text = "Cancel"
      Me.Visible = True
      Me.BringToFront()
      Threading.Thread.Sleep(1000)

      ' RunWorkerAsync throws if the worker is still busy, after ExportStarted has already been
      ' raised.
      If arg Is Nothing Then
         BgwExportProgress.RunWorkerAsync()
      Else
         BgwExportProgress.RunWorkerAsync(arg)
      End If
   End Sub

#Region " Export Process "
   ''' <summary>Event to signal that the export process has started.</summary>
   Public Event ExportStarted()
   ''' <summary>Event to signal that the export process has ended.</summary>
   Public Event ExportEnded()

   Public Event DoWork(ByVal bgw As BackgroundWorker, ByVal e As DoWorkEventArgs)
   Private Sub BgwExportProgress_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BgwExportProgress.DoWork
      ' Runs on the worker thread. Handlers must not touch controls, and should check
      ' bgw.CancellationPending and set e.Cancel to stop.
      RaiseEvent DoWork(DirectCast(sender, BackgroundWorker), e)
   End Sub
   Public Event ProgressChanged(ByVal bgw As BackgroundWorker, ByVal e As ProgressChangedEventArgs, ByRef handled As Boolean)
   Private Sub BgwExportProgress_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BgwExportProgress.ProgressChanged
      ' Starts False. A ProgressChanged handler sets it True to replace the default bar and text
      ' update.
      Dim handled As Boolean
      RaiseEvent ProgressChanged(DirectCast(sender, BackgroundWorker), e, handled)
      If Not handled Then
         With ProgressBarCtrl

            ' A negative report sets the scale. ReportProgress(-250) makes Maximum 250 and resets
            ' the bar to 0. Later positive reports are positions on that scale, so 125 shows half.
            If e.ProgressPercentage < 0 Then
               .Properties.Maximum = -e.ProgressPercentage
               .EditValue = 0
            Else
               .EditValue = e.ProgressPercentage
            End If
         End With
         ' Only a String state updates the text. Other states leave it unchanged.
         If TypeOf (e.UserState) Is String Then
            TxProgressInfo.Text = e.UserState.ToString
         End If
      End If
   End Sub

   Public Event RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
   Private Sub BgwExportProgress_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BgwExportProgress.RunWorkerCompleted
      ' Subscribers see the result before the bar is reset. ExportEnded is raised last.
      RaiseEvent RunWorkerCompleted(sender, e)
      ProgressBarCtrl.EditValue = 0
      RaiseEvent ExportEnded()
   End Sub

   Private Sub BtnProgressCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnProgressCancel.Click
      Try
         ' Only requests cancellation; the DoWork handler must act on it. Start resets the button
         ' text.
         BgwExportProgress.CancelAsync()
         BtnProgressCancel.Text = "Cancel pending..."
      Catch ex As Exception
         mSysArgs.ShowErr(Me, ex)
      End Try
   End Sub

   Private _ShowText As Boolean = True
   ''' <summary>
   ''' Show the text of the progress
   ''' default is show.
   ''' </summary>
   <DefaultValue(True)> _
   Public Property ShowText() As Boolean
      Get
         Return _ShowText
      End Get
      Set(ByVal value As Boolean)
         _ShowText = value
         TxProgressInfo.Visible = value
         If value Then
            TxProgressInfo.BringToFront()
         End If
      End Set
   End Property

   Private _ShowCancelButton As Boolean = True
   ''' <summary>
   ''' Show cancel button used to stop the process
   ''' default is show.
   ''' </summary>
   <DefaultValue(True)> _
   Public Property ShowCancelButton() As Boolean
      Get
         Return _ShowCancelButton
      End Get
      Set(ByVal value As Boolean)
         _ShowCancelButton = value
         BtnProgressCancel.Visible = value
         If value Then
            BtnProgressCancel.BringToFront()
         End If
      End Set
   End Property
#End Region

End Class
