' Lets a user edit the translations for one translation type in two DevExpress grids: one for
' screen text and one for application messages. OpenForm checks the translation id, then
' OpenRecord loads the TranslationType record and builds the screen-text table, SetUIData binds
' both grids, and the form is shown either modal or modeless. The messages table is built only the
' first time the messages tab is selected after the form is shown. Saving first commits any open
' grid editor and then writes whichever tables exist. Import, export and grid-to-Excel actions
' hand file names to ObjectWalker or to the grid's own exporters.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports Torvovia.Core
Imports Torvovia.Core.Translation
Imports Torvovia.Interfaces
Imports DevExpress.XtraGrid
Imports Torvovia.WinUI.Helpers

Public Class TranslatorForm
    Inherits BaseForms.BaseForm

    ''' <summary>
    ''' Stays False until the Shown event, so the CheckedChanged handler ignores the Checked value
    ''' set by OpenForm and only writes user clicks back to ObjectWalker.
    ''' </summary>
    Private mIsLoaded As Boolean = False
    Public Sub New(sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        ' This call is required by the designer.
        InitializeComponent()
        ' At this point IsAppMessagesLoaded still holds its initial True, so any page-change event
        ' raised here does not start loading messages.
        TabPane1.SelectedPage = ScreenTextPage
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Shown modally, using the translator's current TranslationId.
    ''' </summary>
    Public Overloads Sub OpenForm(nameOfTranslatingItem As String, englishWords As List(Of String))
        OpenForm(nameOfTranslatingItem, englishWords, True, mSysArgs.CoreApp.Translator.TranslationId)
    End Sub
    Public Overloads Sub OpenForm(nameOfTranslatingItem As String, englishWords As List(Of String), showModal As Boolean)
        OpenForm(nameOfTranslatingItem, englishWords, showModal, mSysArgs.CoreApp.Translator.TranslationId)
    End Sub

    Private Property TranslatingItemName As String
    ''' <summary>
    ''' A translationId of zero or less opens the translation list instead, and this form is closed
    ''' without being shown.
    ''' </summary>
    Public Overloads Sub OpenForm(nameOfTranslatingItem As String, englishWords As List(Of String), showModal As Boolean, translationId As Integer)
        TranslatingItemName = nameOfTranslatingItem
        Text = "Translating : " & nameOfTranslatingItem
        If translationId <= 0 Then
            MessageBoxShow("No translation set, please create or set a translation from the list (that will show) and try again.", "Translation not set", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Dim translationForm = New TranslationTypeList(mSysArgs)
            translationForm.OpenForm()
            Close()
            Return
        End If

        ' If the record fails to open, the error is reported and the form closes before it is
        ' shown.
        Dim result = OpenRecord(englishWords, translationId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, result)
            Me.Close()
            Return
        End If

        ' The checkbox is visible only to super admins, and it starts out showing ObjectWalker's
        ' current setting.
        ChkWriteMissingControlsToCache.Visible = mSysArgs.IsSuperAdminUser
        ChkWriteMissingControlsToCache.Checked = mSysArgs.CoreApp.ObjectWalker.WriteMissingControlTypesToTrace

        If showModal Then
            Me.ShowDialog()
        Else
            Me.Show()
        End If
    End Sub

    ''' <summary>
    ''' Replaces BusinessObject with a newly opened record. From then on the TranslationID property
    ''' reads that record's ID, not the translationId argument, and the table builders below use
    ''' that value.
    ''' </summary>
    Public Function OpenRecord(englishWords As List(Of String), translationId As Integer) As IMethodResult

        BusinessObject = New TranslationType(mSysArgs)
        Dim result = BusinessObject.OpenRecord(translationId)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
        End If

        ' In debug-cache mode, every cached English word is dumped and the englishWords list is
        ' ignored. The title is replaced as well.
        If TranslationUtil.IsDebugCacheAllTranslatedWordsOn Then
            ScreenTextTranslationTable = TranslationUtil.DebugEnglishWordsCacheToTable(mSysArgs, TranslationID, BusinessObject.TranslationTypeDescription, BusinessObject.TranslatePivotReports)
            Text = "DUMP MODE - Translating " & System.Windows.Forms.Application.ProductName
        Else
            ScreenTextTranslationTable = TranslationUtil.GetTranslatorScreenTextUIDataTable(mSysArgs, TranslationID, BusinessObject.TranslationTypeDescription, englishWords, BusinessObject.TranslatePivotReports)
        End If

        ' MessageTranslationTable is normally still Nothing here, so the messages grid stays empty
        ' until LoadAppMessages fills it.
        SetUIData()

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Returns 0 when no record has been opened or the record is new, so any save or export made in
    ''' that state passes 0.
    ''' </summary>
    Public ReadOnly Property TranslationID As Integer
        Get
            If BusinessObject Is Nothing OrElse BusinessObject.IsNew Then Return 0
            Return CInt(BusinessObject.ID)
        End Get
    End Property

    Private Property BusinessObject As TranslationType
    Private Property ScreenTextTranslationTable As UITranslationDataSet.TranslationTextDataTable
    Private Property MessageTranslationTable As UITranslationDataSet.EnumMessagesDataTable

    Private Sub SetUIData()
        ColTranslation.Caption = BusinessObject.TranslationTypeDescription
        ColTransMsg.Caption = BusinessObject.TranslationTypeDescription & " Message"

        GridMain.DataSource = ScreenTextTranslationTable
        GridMessages.DataSource = MessageTranslationTable
    End Sub

    Private Sub GetUIData()
        'GetUIData will only store data, if the grid is in edit mode (Control select cell and type) 
        ' Type and navigating immediately is too fast and the data is not saved. 
        ' so we will close the grid if in edit mode. Otherwise normal mouse actions will see any changes. 
        GvMain.CloseEditor()
        ' UpdateCurrentRow pushes the focused row's edited values into the bound DataTable, so
        ' SaveRecord sees them.
        GvMain.UpdateCurrentRow()

        GvMessages.CloseEditor()
        GvMessages.UpdateCurrentRow()
    End Sub

    ''' <summary>
    ''' Returns False only when a save throws, after showing the error. A table that is Nothing is
    ''' skipped, so the messages are saved only once that tab has been loaded. AcceptChanges runs
    ''' after each successful save, so if the message save fails, the screen-text rows are already
    ''' marked unchanged.
    ''' </summary>
    Private Function SaveRecord() As Boolean
        GetUIData()
        Try
            If ScreenTextTranslationTable IsNot Nothing Then
                TranslationUtil.SaveScreenTextTranslation(mSysArgs, TranslationID, ScreenTextTranslationTable)
                ScreenTextTranslationTable.AcceptChanges()
            End If
            If MessageTranslationTable IsNot Nothing Then
                TranslationUtil.SaveMessageTranslation(mSysArgs, TranslationID, MessageTranslationTable)
                MessageTranslationTable.AcceptChanges()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Return False
        End Try
        Return True
    End Function

#Region " Control Events "
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            ' The Boolean result is not used, because SaveRecord already reports its own errors.
            SaveRecord()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub BtnImport_Click(sender As Object, e As EventArgs) Handles BtnImport.Click
        ImportTranslation()
    End Sub

    Private Sub BtnExport_Click(sender As Object, e As EventArgs) Handles BtnExport.Click
        ExportTranslation()
    End Sub

    ''' <summary>
    ''' The grids are not refreshed after an import; the user is told to reopen the form to see the
    ''' imported data.
    ''' </summary>
    Private Sub ImportTranslation()
        Dim fileDialog As New OpenFileDialog
        With fileDialog
            .Title = "Import Translation Data"
            .Filter = "Translation File (*.translation)|*.translation|XML Data File (*.xml)|*.xml"
            .DefaultExt = "translation"
            If .ShowDialog() = DialogResult.OK Then
                Try
                    Dim result = mSysArgs.CoreApp.ObjectWalker.ImportTranslationDataSet(.FileName)
                    If result.Result = IMethodResult.MethodResultStatus.Success Then
                        MessageBoxShowInfo("Import Finished, please re-open this screen to see imported data.", "Import Translation file")
                    Else
                        mSysArgs.ShowErr(Me, result)
                    End If

                Catch ex As Exception
                    mSysArgs.ShowErr(Me, ex)
                End Try
            End If
        End With

    End Sub

    ''' <summary>
    ''' Exports the whole translation type by TranslationID rather than the grid contents. The
    ''' suggested name ends in .xml even though the first filter is .translation.
    ''' </summary>
    Private Sub ExportTranslation()
        Try
            Dim fileDialog As New SaveFileDialog

            With fileDialog
                .Title = "Save Translation Data As"
                .Filter = "Translation File (*.translation)|*.translation|XML Data File (*.xml)|*.xml"
                .FileName = $"{BusinessObject.TranslationTypeDescription} Translations.xml"
                If .ShowDialog() = DialogResult.OK Then
                    mSysArgs.CoreApp.ObjectWalker.ExportTranslationTypeDataSet(TranslationID, .FileName)
                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub BtnViewTranslations_Click(sender As Object, e As EventArgs) Handles BtnViewTranslations.Click
        Dim form = New TranslationTypeList(mSysArgs)
        form.OpenForm()

    End Sub

    Private Sub TabPane1_SelectedPageChanged(sender As Object, e As DevExpress.XtraBars.Navigation.SelectedPageChangedEventArgs) Handles TabPane1.SelectedPageChanged
        ' Loading is triggered only by the messages page, and only while the flag is False, which
        ' happens after the form is shown and until a table has been loaded.
        If e.Page Is MessagesPage AndAlso IsAppMessagesLoaded = False Then
            LoadAppMessages()
        End If
    End Sub

    ''' <summary>
    ''' Starts as True so that page selection during construction cannot trigger a load. The Shown
    ''' handler sets it to False.
    ''' </summary>
    Private Property IsAppMessagesLoaded As Boolean = True
    ''' <summary>
    ''' The progress panel is shown while the table is built synchronously on this call. On an
    ''' exception the panel is hidden and the flag stays False, so the next visit to the tab tries
    ''' again.
    ''' </summary>
    Private Sub LoadAppMessages()
        ProgressPanel1.Visible = True
        Try
            GridMessages.DataSource = Nothing
            MessageTranslationTable = Nothing
            MessageTranslationTable = TranslationUtil.GetRegisteredMessageEnumsAsTranslationTableByTranslationTypeId(mSysArgs, TranslationID)
            AfterAppMessagesLoaded()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            ProgressPanel1.Visible = False
        End Try
    End Sub
    ''' <summary>
    ''' Marshals itself onto the UI thread when called from another thread. The flag becomes True
    ''' only when a table actually came back, so a Nothing result allows a retry.
    ''' </summary>
    Private Sub AfterAppMessagesLoaded()
        If InvokeRequired Then
            Invoke(Sub() AfterAppMessagesLoaded())
            Return
        End If

        GridMessages.DataSource = MessageTranslationTable
        IsAppMessagesLoaded = MessageTranslationTable IsNot Nothing
        ProgressPanel1.Visible = False
    End Sub

    Private Sub TranslatorForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Enables lazy loading of messages now that the form is visible, and lets checkbox changes
        ' take effect.
        IsAppMessagesLoaded = False
        mIsLoaded = True
    End Sub

    Private Sub BtnExportToExcel_Click(sender As Object, e As EventArgs) Handles BtnExportToExcel.Click
        Try
            ExportGrid()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ExportGrid()
        ' The default file name depends on the tab and on debug-cache mode. The Excel export reads
        ' whichever grid is on the selected tab.
        Dim messagesOnSelected As Boolean = TabPane1.SelectedPage Is MessagesPage

        Dim dlg = New SaveFileDialog()
        With dlg
            .Title = "Save Grid Data As"
            If messagesOnSelected Then
                .FileName = $"Exglish text for Messages.xlsx"
            ElseIf TranslationUtil.IsDebugCacheAllTranslatedWordsOn Then
                .FileName = $"Engish text for {System.Windows.Forms.Application.ProductName}.xlsx"
            Else
                .FileName = $"{BusinessObject.TranslationTypeDescription}_for_{TranslatingItemName}.xlsx"
            End If

            .Filter = "Excel (*.xlsx;*.xls)|*.xlsx;*.xls|CSV file|*.csv"
            .DefaultExt = "xlsx"
        End With

        ' If the dialog is cancelled, nothing is written.
        If dlg.ShowDialog() <> DialogResult.OK Then Return

        If messagesOnSelected Then
            ExportGrid(dlg.FileName, GridMessages, Text)
            Return
        End If

        ExportGrid(dlg.FileName, GridMain, Text)
    End Sub

    ''' <summary>
    ''' The exporter is chosen from the extension, which is lowercased first; for example,
    ''' "Words.XLSX" becomes ".xlsx" and goes to ExportToXlsx. Any other extension only shows a
    ''' message and returns without writing a file or asking to open it.
    ''' </summary>
    Private Shared Sub ExportGrid(fileName As String, grid As GridControl, title As String)
        Dim extension As String = IO.Path.GetExtension(fileName).ToLower
        Select Case extension
            Case ".xlsx"
                grid.ExportToXlsx(fileName)
            Case ".xls"
                grid.ExportToXls(fileName)
            Case ".csv"
                grid.ExportToCsv(fileName)
            Case Else
                MessageBoxHelper.MessageBoxShow($"file type {extension} not supported for export!", title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
        End Select

        If MessageBoxHelper.MessageBoxShow("Export Complete, do you want to open this file now?",
                "Open " & IO.Path.GetFileName(fileName) & "?",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Question) = DialogResult.Yes Then
            ' The file is opened only after the user answers Yes to the prompt, by passing its
            ' path to Process.Start.
            System.Diagnostics.Process.Start(fileName)
        End If
    End Sub

    Private Sub ChkWriteMissingControlsToCache_CheckedChanged(sender As Object, e As EventArgs) Handles ChkWriteMissingControlsToCache.CheckedChanged
        ' Ignores the change made while OpenForm sets the initial Checked value before the form is
        ' shown.
        If Not mIsLoaded Then Return

        mSysArgs.CoreApp.ObjectWalker.WriteMissingControlTypesToTrace = ChkWriteMissingControlsToCache.Checked
    End Sub

#End Region


End Class
