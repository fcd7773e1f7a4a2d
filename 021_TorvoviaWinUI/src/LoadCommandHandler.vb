' Serves the report designer's New Report and Open File commands and passes every other command to
' the next handler. HandleCommand records the command and dispatches it. New Report replaces the
' active panel's report with an empty one that keeps the same data source. Open File either
' imports a .repx file from disk, when the first argument is ARGS_IMPORT, or lets the user pick a
' stored layout record and opens its XML through the controller. The controller must be set before
' any command runs, and errors are reported through ShowErr rather than thrown.
Imports DevExpress.XtraReports.UserDesigner
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DevExpress.XtraReports.UI

Public Class LoadCommandHandler
  Implements ICommandHandlerWithController

  Public Property controller As XRDesignMdiController Implements ICommandHandlerWithController.controller
  Private ReadOnly mSysArgs As ISystemArguments
  Private currentCommand As ReportCommand
  ''' <summary>
  ''' Callers pass this marker as the first Open File argument to choose a disk import over the
  ''' stored-layout list.
  ''' </summary>
  Public Const ARGS_IMPORT As String = "LoadCommandHandler.Import"
  Public Sub New(sysArgs As ISystemArguments, layoutBranchName As String, layoutKey As String)
    If sysArgs Is Nothing Then
      Throw New ArgumentNullException("sysArgs")
    End If

    Me.mSysArgs = sysArgs
    Me.LayoutBranchName = layoutBranchName
    Me.LayoutKey = layoutKey
  End Sub
  Public Property LayoutBranchName As String
  Public Property LayoutKey As String

  Public Sub HandleCommand(command As ReportCommand, args() As Object) Implements ICommandHandler.HandleCommand
    ' OpenFile reads this field to confirm which command it serves and resets it after a
    ' selection.
    Me.currentCommand = command
    Select Case currentCommand
      Case ReportCommand.NewReport
        Me.NewReport()
      Case ReportCommand.OpenFile
        ' Null or empty args, or any other first argument, fall through to the stored-layout
        ' dialog.
        If Not args Is Nothing _
        AndAlso (args.Length > 0) _
        AndAlso CStr(args(0)) = LoadCommandHandler.ARGS_IMPORT Then
          Me.ImportReportLayoutFile()
        Else
          Me.OpenFile()
        End If
    End Select
  End Sub
  Public Function CanHandleCommand(command As ReportCommand, ByRef useNextHandler As Boolean) As Boolean Implements ICommandHandler.CanHandleCommand
    ' For any other command this returns False and sets useNextHandler to True, which hands the
    ' command on.
    useNextHandler = command <> ReportCommand.NewReport AndAlso command <> ReportCommand.OpenFile
    Return Not useNextHandler
  End Function

  Private Sub OpenFile()
    Try
      Dim fOpen As New LayoutRegistryList(Me.mSysArgs)
      If fOpen.OpenFormDialog(Me.LayoutBranchName, Me.LayoutKey) = DialogResult.OK Then
        Dim key As Integer = CInt(fOpen.SelectedKeyValue())
        ' A key of zero or less skips loading entirely.
        If key > 0 Then
          Dim rep As New LayoutRegistry(Me.mSysArgs)
          Select Case Me.currentCommand
            Case ReportCommand.OpenFile
              Dim result As IMethodResult = rep.OpenRecord(key)
              If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Me.mSysArgs.ShowErr(Me, result)
                ' A failed open shows the error and loads nothing; leaving the Select still resets
                ' currentCommand below.
                Exit Select
              End If
              Dim aReport As New DevExpress.XtraReports.UI.XtraReport
              ReportDesigner.LoadLayout(aReport, rep.LayoutXML)
              aReport.DisplayName = rep.LayoutName
              Me.controller.OpenReport(aReport)
              ' The panel's file name holds the record ID as text, for example "42", rather than a
              ' disk path.
              Me.controller.ActiveDesignPanel.FileName = CStr(rep.ID)
          End Select
          Me.currentCommand = Nothing
        End If
      End If
    Catch ex As Exception
      Me.mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  Private Sub NewReport()
    Try
      Dim aReport As New DevExpress.XtraReports.UI.XtraReport

      ' The data source is copied from the report already in the active panel, so an active panel
      ' is required.
      aReport.DataSource = Me.controller.ActiveDesignPanel.Report.DataSource
      Me.controller.ActiveDesignPanel.OpenReport(aReport)
      ' Clearing FileName leaves the new report tied to no stored record.
      Me.controller.ActiveDesignPanel.FileName = Nothing
    Catch ex As Exception
      Me.mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  Private Sub ImportReportLayoutFile()
    Dim fDialog As New System.Windows.Forms.OpenFileDialog
    With fDialog
      .Title = "Open Report Design File"
      .Filter = "Report Design File (*.repx)|*.repx"
      .DefaultExt = "repx"
      If .ShowDialog = DialogResult.OK Then
        Try
          Dim aReport As New DevExpress.XtraReports.UI.XtraReport
          aReport.DataSource = Me.controller.ActiveDesignPanel.Report.DataSource
          aReport.LoadLayout(.FileName)
          Me.controller.ActiveDesignPanel.OpenReport(aReport)
        Catch ex As Exception
          Me.mSysArgs.ShowErr(Me, ex)
        End Try
      End If
    End With
    fDialog.Dispose()
    fDialog = Nothing
  End Sub

End Class
