' Takes over the report designer's save commands so report layouts are stored as records in a
' layout registry instead of as files. The id of the record being edited is kept in the panel's
' FileName. Save overwrites that record, and SaveAs goes through an edit dialog when there is no
' id yet. Passing ARGS_EXPORT with a save command writes a .repx file instead. The panel property
' must be assigned before any command arrives, because Save and SaveAs use it without a check.
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraReports.UserDesigner.Native
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SaveCommandHandler
    Implements ICommandHandlerWithPanel

    Private _panel As XRDesignPanel
    Private ReadOnly mSysargs As ISystemArguments
    ''' <summary>
    ''' A caller passing this string as the first command argument turns a save into a .repx file
    ''' export.
    ''' </summary>
    Public Const ARGS_EXPORT As String = "SaveCommandHandler.ExportToFile"

#Region "ICommandHandlerWithPanel"
    Private Property panel As XRDesignPanel Implements ICommandHandlerWithPanel.panel
        Get
            Return _panel
        End Get
        Set(value As XRDesignPanel)
            _panel = value
        End Set
    End Property
#End Region

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal layoutBranchName As String, ByVal layoutKey As String)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs")
        mSysargs = sysArgs
        Me.LayoutBranchName = layoutBranchName
        Me.LayoutKey = layoutKey
    End Sub

    Public Property LayoutBranchName As String
    Public Property LayoutKey As String

    Public Sub HandleCommand(command As DevExpress.XtraReports.UserDesigner.ReportCommand, args() As Object) Implements ICommandHandler.HandleCommand

        Select Case command
            Case ReportCommand.SaveFile, ReportCommand.SaveReportInWebAs
                ' Any other first argument, or none, leads to a normal registry save.
                If args IsNot Nothing AndAlso args.Length > 0 AndAlso CStr(args(0)) = ARGS_EXPORT Then
                    ExportActiveReportToFile()
                Else
                    Save()
                End If

            Case ReportCommand.SaveFileAs
                SaveAs()

            Case Else
                Exit Sub
        End Select


    End Sub


    ''' <summary>
    ''' Claims only the three save commands. For anything else it sets useNextHandler to True and
    ''' returns False, so the designer's default handlers run.
    ''' </summary>
    Public Function CanHandleCommand(ByVal command As ReportCommand, ByRef useNextHandler As Boolean) As Boolean Implements ICommandHandler.CanHandleCommand
        useNextHandler = (command <> ReportCommand.SaveFile AndAlso command <> ReportCommand.SaveFileAs AndAlso command <> ReportCommand.SaveReportInWebAs)
        Return Not useNextHandler
    End Function


    Private Sub Save()
        If String.IsNullOrEmpty(panel.FileName) Then
            SaveAs()
            Exit Sub
        End If

        ' FileName holds the record id as text, set by SaveAs. For example, "42" opens record 42,
        ' while an id of zero or less saves nothing.
        Dim id As Integer = panel.FileName
        If id > 0 Then
            Dim reg As New LayoutRegistry(mSysargs)
            Dim res As IMethodResult = reg.OpenRecord(id)
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                mSysargs.ShowErr(Me, res)
                Exit Sub '  BLAH - can't find record
            End If
            ' The display name comes from the stored record, so renaming happens only through
            ' SaveAs.
            panel.Report.DisplayName = reg.LayoutName
            reg.LayoutXML = SaveLayoutToString()
            res = reg.SaveRecord
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                mSysargs.ShowErr(Me, res)
                Exit Sub
            End If

            Helpers.MessageBoxHelper.MessageBoxShowInfo("Layout saved", "Layout Saved")
            ' Marking the report as saved clears its modified state, so the designer won't ask to
            ' save it again.
            panel.ReportState = ReportState.Saved
        End If
    End Sub

    Private Sub SaveAs()
        Try

            Dim defs As New List(Of DefaultValue)
            defs.Add(New DefaultValue("AppUserID", mSysargs.AppUserId))
            defs.Add(New DefaultValue("LayoutBranchName", Me.LayoutBranchName))
            defs.Add(New DefaultValue("LayoutKey", Me.LayoutKey))
            defs.Add(New DefaultValue("LayoutXML", SaveLayoutToString()))
            Dim edit As New LayoutRegistryEdit(mSysargs)

            ' Id 0 opens the dialog for a new record, prefilled with the user, branch, key and
            ' current layout. On OK the new Id goes into FileName, so later saves overwrite that
            ' record.
            If edit.OpenFormDialog(0, defs) = DialogResult.OK Then
                panel.Report.DisplayName = edit.LayoutName
                panel.FileName = edit.Id
                panel.ReportState = ReportState.Saved

            End If

        Catch ex As Exception
            mSysargs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Function SaveLayoutToString() As String
        Dim layoutXml As String = ""
        Using ms As New IO.MemoryStream
            panel.Report.SaveLayoutToXml(ms)
            ' SaveLayoutToXml leaves the stream at its end, so it is rewound before being read
            ' back as text.
            ms.Position = 0
            layoutXml = New IO.StreamReader(ms).ReadToEnd
        End Using
        Return layoutXml
    End Function


    ''' <summary>
    ''' Does nothing until a design panel is attached. Write errors are shown to the user, not
    ''' thrown.
    ''' </summary>
    Private Sub ExportActiveReportToFile()
        If panel Is Nothing Then Exit Sub
        Dim SaveFileDialog As New SaveFileDialog()
        SaveFileDialog.Title = "Export Report Design As"
        SaveFileDialog.Filter = "Report Design File (*.repx)|*.repx"
        SaveFileDialog.DefaultExt = "repx"
        If SaveFileDialog.ShowDialog = DialogResult.OK Then
            Try
                panel.Report.SaveLayout(SaveFileDialog.FileName)
            Catch ex As Exception
                mSysargs.ShowErr(Me, ex)
            End Try

        End If
        SaveFileDialog = Nothing
    End Sub


End Class
