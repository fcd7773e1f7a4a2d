' A user control for picking a file to import or export, which raises an event naming that file
' when OK is clicked and then shows the progress of the host's work. FileDirectionMode chooses the
' dialog (open or save), the label and button captions, and whether ImportFile or ExportFile is
' raised. btnOk_Click runs ValidateFileSelection first unless ValidateNoFileSelectedBeforeEvent is
' off. Progress setters go through Set* helpers that marshal to the UI thread with Invoke, so a
' worker thread can call ProcessStart, then UpdateProgress or Next, then ProcessComplete or
' ProcessCanceled. Between BeginInit and EndInit those setters write the controls directly.
Imports System.Threading
Imports System.IO
Imports Torvovia.Core
Imports System.ComponentModel


''' <summary>
''' The toolbox shows the icon of the standard Button type for this control.
''' </summary>
<ToolboxBitmap(GetType(Button))> _
Public Class FileImportExportControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ISupportInitialize
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' These captions are applied by UpdateSelectFileCaption and UpdateOkButtonCaption each time
    ''' FileDirectionMode is set.
    ''' </summary>
    Private Const IMPORTSELECTCAPTION As String = "File to Import :"
    Private Const EXPORTSELECTCAPTION As String = "Export to File :"
    Private Const STR_Import As String = "Import"
    Private Const STR_Export As String = "Export"

#Region " Event Declarations "
    Public Event CancelButtonClicked(ByVal sender As Object)
    ''' <summary>
    ''' Raised only by btnOk_Click, and only in Import mode, with the current text-box path; the
    ''' control itself never reads the file.
    ''' </summary>
    Public Event ImportFile(ByVal sender As Object, ByVal fileName As String)
    Public Event ExportFile(ByVal sender As Object, ByVal fileName As String)
#End Region

    ''' <summary>
    ''' Assigning the field here does not run the property setter, so the captions change only when
    ''' FileDirectionMode is assigned.
    ''' </summary>
    Private mDirectionMode As FileDirectionModeEnum = FileDirectionModeEnum.Import
    ''' <summary>
    ''' Uses the FileDialog filter format: description|pattern pairs, all joined by '|'.
    ''' </summary>
    Private mImportFileFormats As String = "CSV Data File (*.csv)|*.csv|Xml Data File (*.xml)|*.xml"
    ''' <summary>
    ''' Field initializers run in declaration order, so this starts as the CSV/XML filter above;
    ''' setting ImportFileFormats later does not change it.
    ''' </summary>
    Private mExportFileFormats As String = mImportFileFormats
    Private mImportSelectFileTitle As String = "Select File to Import"
    Private mExportSelectFileTitle As String = "Save Export As"
    ''' <summary>
    ''' Given without a dot; the dialogs use it as DefaultExt for names typed without an extension.
    ''' </summary>
    Private mDefaultImportFileExt As String = "csv"
    Private mDefaultExportFileExt As String = "csv"
    Private mUseCustomSelectFileCaption As Boolean = False
    Private mValidateNoFileSelectedBeforeEvent As Boolean = True
    Private mShowButtons As Boolean = True
    ''' <summary>
    ''' True only between BeginInit and EndInit.
    ''' </summary>
    Private mInitializing As Boolean = False


#Region "  ISupportInitialize "
    ''' <summary>
    ''' While this is set, the progress setters assign the controls directly instead of going
    ''' through the cross-thread helpers.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        mInitializing = True
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        mInitializing = False
    End Sub

#End Region

    ''' <summary>
    ''' Hides the whole panel, so the user cannot click OK or Cancel, and the import, export and
    ''' cancel events are not raised from the UI.
    ''' </summary>
    Public Property ShowButtons() As Boolean
        Get
            Return mShowButtons
        End Get
        Set(ByVal Value As Boolean)
            mShowButtons = Value
            Me.ButtonsPanel.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the label on the calling thread; only the setter is marshaled.
    ''' </summary>
    Public Property ProgressCaption() As String
        Get
            Return lblProgressCaption.Text
        End Get
        Set(ByVal Value As String)
            If mInitializing Then
                lblProgressCaption.Text = Value
            Else
                SetProgressCaption(Value)
            End If
        End Set
    End Property

    Public Property ValidateNoFileSelectedBeforeEvent() As Boolean
        Get
            Return mValidateNoFileSelectedBeforeEvent
        End Get
        Set(ByVal Value As Boolean)
            mValidateNoFileSelectedBeforeEvent = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes the minimum directly, with no marshaling and no initialization check, so set it from
    ''' the UI thread.
    ''' </summary>
    Public Property MinProgressValue() As Integer
        Get
            Return pbProgress.Properties.Minimum
        End Get
        Set(ByVal Value As Integer)
            pbProgress.Properties.Minimum = Value
        End Set
    End Property

    Public Property MaxProgressValue() As Integer
        Get
            Return pbProgress.Properties.Maximum
        End Get
        Set(ByVal Value As Integer)
            If mInitializing Then
                pbProgress.Properties.Maximum = Value
            Else
                SetMaxProgressValue(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Outside initialization, the value is clamped to Min..Max by SetProgressValue; during
    ''' initialization it is assigned unclamped.
    ''' </summary>
    Public Property ProgressValue() As Integer
        Get
            Return pbProgress.Position
        End Get
        Set(ByVal Value As Integer)
            If mInitializing Then
                pbProgress.Position = Value
            Else
                SetProgressValue(Value)
            End If
        End Set
    End Property

    Public Property ProgressVisible() As Boolean
        Get
            Return pbProgress.Visible
        End Get
        Set(ByVal Value As Boolean)
            If mInitializing Then
                pbProgress.Visible = Value
            Else
                SetProgressVisible(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' When true, mode changes leave lblSelectFile alone, so a caption set through
    ''' SelectFileCaption is kept.
    ''' </summary>
    Public Property UseCustomSelectFileCaption() As Boolean
        Get
            Return mUseCustomSelectFileCaption
        End Get
        Set(ByVal Value As Boolean)
            mUseCustomSelectFileCaption = Value
        End Set
    End Property

    Public Property ImportSelectFileTitle() As String
        Get
            Return mImportSelectFileTitle
        End Get
        Set(ByVal Value As String)
            mImportSelectFileTitle = Value
        End Set
    End Property

    Public Property ImportFileFormats() As String
        Get
            Return mImportFileFormats
        End Get
        Set(ByVal Value As String)
            mImportFileFormats = Value
        End Set
    End Property

    Public Property ExportSelectFileTitle() As String
        Get
            Return mExportSelectFileTitle
        End Get
        Set(ByVal Value As String)
            mExportSelectFileTitle = Value
        End Set
    End Property

    Public Property ExportFileFormats() As String
        Get
            Return mExportFileFormats
        End Get
        Set(ByVal Value As String)
            mExportFileFormats = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing the mode refreshes the label (unless a custom caption is used) and the OK caption,
    ''' but leaves FileName as it was.
    ''' </summary>
    Public Property FileDirectionMode() As FileDirectionModeEnum
        Get
            Return mDirectionMode
        End Get
        Set(ByVal Value As FileDirectionModeEnum)
            mDirectionMode = Value
            UpdateSelectFileCaption()
            UpdateOkButtonCaption()
        End Set
    End Property

    Public Property SelectFileCaption() As String
        Get
            Return Me.lblSelectFile.Text
        End Get
        Set(ByVal Value As String)
            lblSelectFile.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the live text-box text, so it may be typed by the user rather than chosen in a
    ''' dialog.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return Me.txtFile.Text
        End Get
        Set(ByVal Value As String)
            Me.txtFile.Text = Value
        End Set
    End Property

    Public Property DefaultImportFileExt() As String
        Get
            Return mDefaultImportFileExt
        End Get
        Set(ByVal Value As String)
            mDefaultImportFileExt = Value
        End Set
    End Property

    Public Property DefaultExportFileExt() As String
        Get
            Return mDefaultExportFileExt
        End Get
        Set(ByVal Value As String)
            mDefaultExportFileExt = Value
        End Set
    End Property

    ''' <summary>
    ''' The editor's embedded button opens whichever dialog the current mode calls for.
    ''' </summary>
    Private Sub txtFile_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtFile.ButtonClick
        SelectFile()
    End Sub

    ''' <summary>
    ''' Starts the file on a new thread so the UI thread is not held while Process.Start runs; a
    ''' blank or missing path does nothing and shows no message.
    ''' </summary>
    Public Sub OpenSelectedFileAsync()
        If Trim(Me.FileName) <> "" Then
            If System.IO.File.Exists(Me.FileName) Then
                Dim myThread As New Thread(AddressOf OpenFileByName)
                myThread.Start(Me.FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' state is the path passed to Thread.Start; a failure is posted back with BeginInvoke because
    ''' the message box must be shown on the UI thread, and BeginInvoke lets this thread end without
    ''' waiting.
    ''' </summary>
    Private Sub OpenFileByName(ByVal state As Object)
        Try
            Process.Start(CStr(state))
        Catch ex As Exception
            Me.BeginInvoke(New ShowOpenFileErrorCallback(AddressOf ShowOpenFileError), New Object() {ex.Message})
        End Try
    End Sub

    Private Sub ShowOpenFileError(ByVal message As String)
        Torvovia.WinUI.Helpers.MessageBoxHelper.MessageBoxShow(message, "Error Opening File", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    ''' <summary>
    ''' Same checks as OpenSelectedFileAsync, but it runs Process.Start and shows any error on the
    ''' calling thread.
    ''' </summary>
    Public Sub OpenSelectedFile()
        If Trim(Me.FileName) <> "" Then
            If System.IO.File.Exists(Me.FileName) Then
                Try
                    Process.Start(Me.FileName)
                Catch ex As Exception
                    Torvovia.WinUI.Helpers.MessageBoxHelper.MessageBoxShow(ex.Message, "Error Opening File", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End Try
            End If
        End If
    End Sub


    Public Sub SelectFile()
        Select Case FileDirectionMode
            Case FileDirectionModeEnum.Import
                SelectImportFile()
            Case FileDirectionModeEnum.Export
                SelectExportFile()
        End Select
    End Sub

    ''' <summary>
    ''' CheckFileExists means only an existing file can be chosen; the dialog opens on the current
    ''' FileName, and Cancel leaves FileName unchanged.
    ''' </summary>
    Public Sub SelectImportFile()
        Dim ofd As New System.Windows.Forms.OpenFileDialog

        ofd.Title = ImportSelectFileTitle
        ofd.Filter = ImportFileFormats
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True
        ofd.DefaultExt = DefaultImportFileExt
        ofd.FileName = FileName

        If ofd.ShowDialog() = DialogResult.OK Then
            FileName = ofd.FileName
        End If

        ofd = Nothing
    End Sub

    ''' <summary>
    ''' Only the folder must exist here, because an export target is normally a new file.
    ''' </summary>
    Public Sub SelectExportFile()
        Dim sfd As New System.Windows.Forms.SaveFileDialog

        sfd.Title = ExportSelectFileTitle
        sfd.Filter = ExportFileFormats
        sfd.CheckPathExists = True
        sfd.DefaultExt = DefaultExportFileExt
        sfd.FileName = FileName

        If sfd.ShowDialog() = DialogResult.OK Then
            FileName = sfd.FileName
        End If

        sfd = Nothing
    End Sub

    Public Sub ShowProgressBar()
        ProgressVisible = True
    End Sub

    Public Sub HideProgressBar()
        ProgressVisible = False
    End Sub
    ''' <summary>
    ''' Jumps the bar to its maximum however many steps were reported, e.g. Max 100 at 37 becomes
    ''' 100, then re-enables OK through the marshaled helper.
    ''' </summary>
    Public Sub ProcessComplete()
        ProgressValue = MaxProgressValue
        AsyncEnableControl(btnOk, True)
    End Sub

    ''' <summary>
    ''' Leaves the bar where it stopped and only re-enables OK.
    ''' </summary>
    Public Sub ProcessCanceled()
        AsyncEnableControl(btnOk, True)
    End Sub

    ''' <summary>
    ''' Keeps the current maximum and position, and sets btnOk.Enabled without marshaling, so call
    ''' this overload on the UI thread.
    ''' </summary>
    Public Sub ProcessStart()
        ShowProgressBar()
        btnOk.Enabled = False
    End Sub

    ''' <summary>
    ''' The maximum is set before the position because SetProgressValue clamps against it: with an
    ''' old Max of 100, maxValue 500 and currentProgress 250 give 250, but set in the other order
    ''' the position would be clamped to 100.
    ''' </summary>
    Public Sub ProcessStart(ByVal maxValue As Integer, _
                            ByVal currentProgress As Integer, _
                            ByVal progressCaption As String)
        Me.MaxProgressValue = maxValue
        Me.ProgressValue = currentProgress
        ShowProgressBar()
        Me.ProgressCaption = progressCaption
        AsyncEnableControl(btnOk, False)
    End Sub

    ''' <summary>
    ''' Checks without any message; the overloads chain down to the three-argument version.
    ''' </summary>
    Public Function ValidateFileSelection() As Boolean
        Return ValidateFileSelection(False)
    End Function

    Public Function ValidateFileSelection(ByVal promptUserIfNone As Boolean) As Boolean
        Return ValidateFileSelection(promptUserIfNone, GetUserFilePromptMessage)
    End Function

    ''' <summary>
    ''' Whitespace-only paths count as blank because of Trim. Import mode also needs the file to
    ''' exist; on failure the box gets focus so the user can correct it.
    ''' </summary>
    Public Function ValidateFileSelection(ByVal promptUserIfNone As Boolean, ByVal userPromptMessage As String) As Boolean
        If Trim(Me.FileName) = "" Then
            If promptUserIfNone Then
                Torvovia.WinUI.Helpers.MessageBoxHelper.MessageBoxShow(userPromptMessage, "File Required", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                txtFile.Focus()
            End If
            Return False
        End If

        Select Case FileDirectionMode
            Case FileDirectionModeEnum.Import
                If Not File.Exists(Me.FileName) Then
                    If promptUserIfNone Then
                        Torvovia.WinUI.Helpers.MessageBoxHelper.MessageBoxShow("Import file not found, please check the file path", "Import File not found", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        txtFile.Focus()
                        txtFile.SelectAll()
                    End If

                    Return False
                End If

            ' Export accepts any non-blank path without checking its folder; only the save dialog
            ' applies CheckPathExists.
            Case FileDirectionModeEnum.Export
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Overridable so a derived control can change the default prompt used by
    ''' ValidateFileSelection(Boolean).
    ''' </summary>
    Public Overridable Function GetUserFilePromptMessage() As String
        Select Case FileDirectionMode
            Case FileDirectionModeEnum.Import
                Return "Please select a file to import"
            Case FileDirectionModeEnum.Export
                Return "Please enter a export file"
            ' Reached only by enum values outside the two members, e.g. an integer cast.
            Case Else
                Return "Please select a file"
        End Select
    End Function


    Private Sub UpdateSelectFileCaption()
        If Not UseCustomSelectFileCaption Then
            Select Case FileDirectionMode
                Case FileDirectionModeEnum.Import
                    SelectFileCaption = IMPORTSELECTCAPTION
                Case FileDirectionModeEnum.Export
                    SelectFileCaption = EXPORTSELECTCAPTION
            End Select
        End If
    End Sub

    Private Sub UpdateOkButtonCaption()
        Select Case FileDirectionMode
            Case FileDirectionModeEnum.Import
                btnOk.Text = STR_Import
            Case FileDirectionModeEnum.Export
                btnOk.Text = STR_Export
        End Select
    End Sub

    ''' <summary>
    ''' Only raises the event; progress, button state and FileName are left for the host to handle.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent CancelButtonClicked(Me)
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' When validation is off, the event is raised even for a blank or missing path.
        If ValidateNoFileSelectedBeforeEvent AndAlso Not ValidateFileSelection(True) Then Exit Sub

        Select Case FileDirectionMode
            Case FileDirectionModeEnum.Import
                RaiseEvent ImportFile(Me, FileName)
            Case FileDirectionModeEnum.Export
                RaiseEvent ExportFile(Me, FileName)
        End Select
    End Sub

    Enum FileDirectionModeEnum
        [Import]
        [Export]
    End Enum

    ''' <summary>
    ''' Writes to the current FileName without calling ValidateFileSelection.
    ''' </summary>
    Public Sub ExportToCsv(ByVal data As System.Data.DataTable)
        Torvovia.Core.Data.DataTableToCSV(data, Me.FileName, Nothing)
    End Sub

    ''' <summary>
    ''' Advances by exactly one step through Next after setting the caption.
    ''' </summary>
    Public Sub UpdateProgress(ByVal progressCaption As String)
        Me.ProgressCaption = progressCaption
        [Next]()
    End Sub

    ''' <summary>
    ''' Sets an absolute position, which is clamped to Min..Max outside initialization.
    ''' </summary>
    Public Sub UpdateProgress(ByVal progressCaption As String, ByVal progressValue As Integer)
        Me.ProgressCaption = progressCaption
        Me.ProgressValue = progressValue
    End Sub

    ''' <summary>
    ''' The whole call is marshaled, so the read and the write of ProgressValue both happen on the
    ''' UI thread. Steps past the maximum are clamped, e.g. Max 10 at 10 stays at 10.
    ''' </summary>
    Public Sub [Next]()
        ' Determine whether Next is being called from a different thread. 
        ' If so, use the Invoke method to marshal the call to the proper 
        ' thread. 
        If (pbProgress.InvokeRequired) Then
            Dim d As New NextCallback(AddressOf [Next])
            Me.Invoke(d)
        Else
            ProgressValue = ProgressValue + 1
        End If
    End Sub

    ''' <summary>
    ''' Invoke waits for the UI thread, so a worker that calls this while the UI thread is waiting
    ''' on that worker would block both.
    ''' </summary>
    Private Sub SetProgressValue(ByVal value As Integer)
        ' Determine whether SetProgressValue Is being called from a different thread. 
        ' If so, use the Invoke method to marshal the call to the proper 
        ' thread. 
        If Me.InvokeRequired Then
            Dim d As New SetProgressValueCallback(AddressOf SetProgressValue)
            Me.Invoke(d, New Object() {value})
        Else
            ' Apply value so that it is within bounds of progress bar
            If value > Me.MaxProgressValue Then
                value = Me.MaxProgressValue
            ElseIf value < Me.MinProgressValue Then
                value = Me.MinProgressValue
            End If

            pbProgress.Position = value
        End If
    End Sub

    Private Sub SetProgressCaption(ByVal progressCaption As String)
        ' Determine whether SetProgressCaption is being called from a different thread. 
        ' If so, use the Invoke method to marshal the call to the proper 
        ' thread. 
        If (lblProgressCaption.InvokeRequired) Then
            Dim d As New SetProgressCaptionCallback(AddressOf SetProgressCaption)
            Me.Invoke(d, New Object() {progressCaption})
        Else
            lblProgressCaption.Text = progressCaption
        End If
    End Sub

    ''' <summary>
    ''' Only the maximum changes here; the current position is not clamped again by this code.
    ''' </summary>
    Private Sub SetMaxProgressValue(ByVal value As Integer)
        ' Determine whether SetMaxProgressValue is being called from a different thread. 
        ' If so, use the Invoke method to marshal the call to the proper 
        ' thread. 
        If (pbProgress.InvokeRequired) Then
            Dim d As New SetMaxProgressValueCallback(AddressOf SetMaxProgressValue)
            Me.Invoke(d, New Object() {value})
        Else
            pbProgress.Properties.Maximum = value
        End If
    End Sub

    Private Sub SetProgressVisible(ByVal value As Boolean)
        ' Determine whether SetProgressVisible is being called from a different thread. 
        ' If so, use the Invoke method to marshal the call to the proper 
        ' thread. 
        If (pbProgress.InvokeRequired) Then
            Dim d As New SetProgressVisibleCallback(AddressOf SetProgressVisible)
            Me.Invoke(d, New Object() {value})
        Else
            pbProgress.Visible = value
        End If
    End Sub

    ''' <summary>
    ''' Tests the target control for a cross-thread call but invokes on this control, which belongs
    ''' to the same UI thread; Invoke makes the caller wait until the state is applied.
    ''' </summary>
    Private Sub AsyncEnableControl(ByVal c As System.Windows.Forms.Control, ByVal enabled As Boolean)
        If c.InvokeRequired Then
            Dim d As New AsyncEnableControlCallback(AddressOf AsyncEnableControl)
            Me.Invoke(d, New Object() {c, enabled})
        Else
            c.Enabled = enabled
        End If
    End Sub

#Region " Delegates "
    '********************************
    '* delegate definitions
    '********************************
    Private Delegate Sub NextCallback()
    ''' <summary>
    ''' Each delegate matches its target's signature so that Invoke can pass the arguments as an
    ''' object array.
    ''' </summary>
    Private Delegate Sub SetProgressValueCallback(ByVal value As Integer)
    Private Delegate Sub SetProgressCaptionCallback(ByVal progressCaption As String)
    Private Delegate Sub SetMaxProgressValueCallback(ByVal value As Integer)
    Private Delegate Sub SetProgressVisibleCallback(ByVal value As Boolean)
    Private Delegate Sub AsyncEnableControlCallback(ByVal c As System.Windows.Forms.Control, ByVal enabled As Boolean)
    Private Delegate Sub UpdateProgressDeligate(ByVal progressCaption As String, ByVal progressValue As Integer)
    Private Delegate Sub ShowOpenFileErrorCallback(ByVal message As String)
#End Region

End Class
