<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TranslatorForm
    Inherits BaseForms.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.GridMain = New DevExpress.XtraGrid.GridControl()
        Me.GvMain = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColEnglish = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColTranslation = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RiReplaceText = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.riMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnExport = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnImport = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnViewTranslations = New DevExpress.XtraEditors.SimpleButton()
        Me.TabPane1 = New DevExpress.XtraBars.Navigation.TabPane()
        Me.ScreenTextPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.MessagesPage = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.ProgressPanel1 = New DevExpress.XtraWaitForm.ProgressPanel()
        Me.GridMessages = New DevExpress.XtraGrid.GridControl()
        Me.GvMessages = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColEngMsg = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.ColTransMsg = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColEnumKey = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BtnExportToExcel = New DevExpress.XtraEditors.SimpleButton()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.ChkWriteMissingControlsToCache = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RiReplaceText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPane1.SuspendLayout()
        Me.ScreenTextPage.SuspendLayout()
        Me.MessagesPage.SuspendLayout()
        CType(Me.GridMessages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GvMessages, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkWriteMissingControlsToCache.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Image = My.Resources.Resources.Editor_Cancel
        Me.btnCancel.Location = New System.Drawing.Point(667, 426)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(95, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Close"
        '
        'GridMain
        '
        Me.GridMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.GridMain.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '
        '
        Me.GridMain.EmbeddedNavigator.Buttons.Append.Visible = False
        Me.GridMain.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.GridMain.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.GridMain.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.GridMain.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.GridMain.Location = New System.Drawing.Point(0, 0)
        Me.GridMain.MainView = Me.GvMain
        Me.GridMain.Name = "GridMain"
        Me.GridMain.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riMemo, Me.RiReplaceText})
        Me.GridMain.Size = New System.Drawing.Size(732, 363)
        Me.GridMain.TabIndex = 0
        Me.GridMain.UseEmbeddedNavigator = True
        Me.GridMain.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GvMain})
        '
        'GvMain
        '
        Me.GvMain.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.GvMain.Appearance.FocusedRow.Options.UseBackColor = True
        Me.GvMain.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColEnglish, Me.ColTranslation})
        Me.GvMain.GridControl = Me.GridMain
        Me.GvMain.Name = "GvMain"
        Me.GvMain.OptionsClipboard.AllowCopy = DevExpress.Utils.DefaultBoolean.[False]
        Me.GvMain.OptionsClipboard.CopyColumnHeaders = DevExpress.Utils.DefaultBoolean.[True]
        Me.GvMain.OptionsFind.AlwaysVisible = True
        Me.GvMain.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CellSelect
        Me.GvMain.OptionsView.ShowGroupPanel = False
        Me.GvMain.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.ColEnglish, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'ColEnglish
        '
        Me.ColEnglish.Caption = "English"
        Me.ColEnglish.FieldName = "FindText"
        Me.ColEnglish.Name = "ColEnglish"
        Me.ColEnglish.OptionsColumn.AllowEdit = False
        Me.ColEnglish.OptionsColumn.ReadOnly = True
        Me.ColEnglish.Visible = True
        Me.ColEnglish.VisibleIndex = 0
        '
        'ColTranslation
        '
        Me.ColTranslation.Caption = "Language Translation"
        Me.ColTranslation.ColumnEdit = Me.RiReplaceText
        Me.ColTranslation.FieldName = "ReplaceText"
        Me.ColTranslation.Name = "ColTranslation"
        Me.ColTranslation.Visible = True
        Me.ColTranslation.VisibleIndex = 1
        '
        'RiReplaceText
        '
        Me.RiReplaceText.AutoHeight = False
        Me.RiReplaceText.Name = "RiReplaceText"
        '
        'riMemo
        '
        Me.riMemo.Name = "riMemo"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Image = My.Resources.Resources.Editor_Save
        Me.btnSave.Location = New System.Drawing.Point(566, 426)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(95, 24)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "&Save"
        '
        'BtnExport
        '
        Me.BtnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnExport.Image = My.Resources.Resources.MenuBar_Prev
        Me.BtnExport.Location = New System.Drawing.Point(93, 426)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(75, 23)
        Me.BtnExport.TabIndex = 4
        Me.BtnExport.Text = "Export"
        '
        'BtnImport
        '
        Me.BtnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnImport.Image = My.Resources.Resources.MenuBar_Next
        Me.BtnImport.Location = New System.Drawing.Point(12, 426)
        Me.BtnImport.Name = "BtnImport"
        Me.BtnImport.Size = New System.Drawing.Size(75, 23)
        Me.BtnImport.TabIndex = 3
        Me.BtnImport.Text = "Import"
        '
        'BtnViewTranslations
        '
        Me.BtnViewTranslations.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnViewTranslations.Image = My.Resources.Resources.BO_Contact
        Me.BtnViewTranslations.Location = New System.Drawing.Point(174, 426)
        Me.BtnViewTranslations.Name = "BtnViewTranslations"
        Me.BtnViewTranslations.Size = New System.Drawing.Size(130, 23)
        Me.BtnViewTranslations.TabIndex = 5
        Me.BtnViewTranslations.Text = "View Translations"
        '
        'TabPane1
        '
        Me.TabPane1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabPane1.AppearanceButton.Pressed.FontStyleDelta = System.Drawing.FontStyle.Bold
        Me.TabPane1.AppearanceButton.Pressed.Options.UseFont = True
        Me.TabPane1.Controls.Add(Me.ScreenTextPage)
        Me.TabPane1.Controls.Add(Me.MessagesPage)
        Me.TabPane1.Location = New System.Drawing.Point(12, 12)
        Me.TabPane1.Name = "TabPane1"
        Me.TabPane1.Pages.AddRange(New DevExpress.XtraBars.Navigation.NavigationPageBase() {Me.ScreenTextPage, Me.MessagesPage})
        Me.TabPane1.RegularSize = New System.Drawing.Size(750, 408)
        Me.TabPane1.SelectedPage = Me.ScreenTextPage
        Me.TabPane1.SelectedPageIndex = 1
        Me.TabPane1.Size = New System.Drawing.Size(750, 408)
        Me.TabPane1.TabIndex = 6
        Me.TabPane1.Text = "TabPane1"
        '
        'ScreenTextPage
        '
        Me.ScreenTextPage.Caption = "Screen Text"
        Me.ScreenTextPage.Controls.Add(Me.GridMain)
        Me.ScreenTextPage.Name = "ScreenTextPage"
        Me.ScreenTextPage.Size = New System.Drawing.Size(732, 363)
        '
        'MessagesPage
        '
        Me.MessagesPage.Caption = "Application Messages"
        Me.MessagesPage.Controls.Add(Me.ProgressPanel1)
        Me.MessagesPage.Controls.Add(Me.GridMessages)
        Me.MessagesPage.Name = "MessagesPage"
        Me.MessagesPage.Size = New System.Drawing.Size(732, 363)
        '
        'ProgressPanel1
        '
        Me.ProgressPanel1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ProgressPanel1.Appearance.Options.UseBackColor = True
        Me.ProgressPanel1.Description = "Loading Application Messages..."
        Me.ProgressPanel1.Location = New System.Drawing.Point(223, 148)
        Me.ProgressPanel1.Name = "ProgressPanel1"
        Me.ProgressPanel1.Size = New System.Drawing.Size(246, 66)
        Me.ProgressPanel1.TabIndex = 2
        Me.ProgressPanel1.Text = "ProgressPanel1"
        '
        'GridMessages
        '
        Me.GridMessages.Cursor = System.Windows.Forms.Cursors.Default
        Me.GridMessages.Dock = System.Windows.Forms.DockStyle.Fill
        '
        '
        '
        Me.GridMessages.EmbeddedNavigator.Buttons.Append.Visible = False
        Me.GridMessages.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.GridMessages.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.GridMessages.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.GridMessages.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.GridMessages.Location = New System.Drawing.Point(0, 0)
        Me.GridMessages.MainView = Me.GvMessages
        Me.GridMessages.Name = "GridMessages"
        Me.GridMessages.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemMemoEdit1, Me.RepositoryItemTextEdit1})
        Me.GridMessages.Size = New System.Drawing.Size(732, 363)
        Me.GridMessages.TabIndex = 1
        Me.GridMessages.UseEmbeddedNavigator = True
        Me.GridMessages.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GvMessages})
        '
        'GvMessages
        '
        Me.GvMessages.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.GvMessages.Appearance.FocusedRow.Options.UseBackColor = True
        Me.GvMessages.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColEngMsg, Me.ColTransMsg, Me.ColEnumKey})
        Me.GvMessages.GridControl = Me.GridMessages
        Me.GvMessages.Name = "GvMessages"
        Me.GvMessages.OptionsClipboard.AllowCopy = DevExpress.Utils.DefaultBoolean.[False]
        Me.GvMessages.OptionsClipboard.CopyColumnHeaders = DevExpress.Utils.DefaultBoolean.[True]
        Me.GvMessages.OptionsFind.AlwaysVisible = True
        Me.GvMessages.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CellSelect
        Me.GvMessages.OptionsView.RowAutoHeight = True
        Me.GvMessages.OptionsView.ShowGroupPanel = False
        Me.GvMessages.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.ColEngMsg, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'ColEngMsg
        '
        Me.ColEngMsg.Caption = "English Message"
        Me.ColEngMsg.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.ColEngMsg.FieldName = "EnglishText"
        Me.ColEngMsg.Name = "ColEngMsg"
        Me.ColEngMsg.OptionsColumn.AllowEdit = False
        Me.ColEngMsg.OptionsColumn.ReadOnly = True
        Me.ColEngMsg.Visible = True
        Me.ColEngMsg.VisibleIndex = 0
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'ColTransMsg
        '
        Me.ColTransMsg.Caption = "Language Translation"
        Me.ColTransMsg.ColumnEdit = Me.RepositoryItemMemoEdit1
        Me.ColTransMsg.FieldName = "TranslatedText"
        Me.ColTransMsg.Name = "ColTransMsg"
        Me.ColTransMsg.Visible = True
        Me.ColTransMsg.VisibleIndex = 1
        '
        'ColEnumKey
        '
        Me.ColEnumKey.Caption = "EnumKey"
        Me.ColEnumKey.FieldName = "EnumKey"
        Me.ColEnumKey.Name = "ColEnumKey"
        Me.ColEnumKey.OptionsColumn.AllowEdit = False
        Me.ColEnumKey.OptionsColumn.ReadOnly = True
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'BtnExportToExcel
        '
        Me.BtnExportToExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExportToExcel.Image = My.Resources.Resources.MenuBar_ExportToExcel
        Me.BtnExportToExcel.Location = New System.Drawing.Point(451, 426)
        Me.BtnExportToExcel.Name = "BtnExportToExcel"
        Me.BtnExportToExcel.Size = New System.Drawing.Size(109, 24)
        Me.BtnExportToExcel.TabIndex = 7
        Me.BtnExportToExcel.Text = "Export Grid"
        '
        'ChkWriteMissingControlsToCache
        '
        Me.ChkWriteMissingControlsToCache.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkWriteMissingControlsToCache.Location = New System.Drawing.Point(499, 3)
        Me.ChkWriteMissingControlsToCache.Name = "ChkWriteMissingControlsToCache"
        Me.ChkWriteMissingControlsToCache.Properties.Caption = "Write Translation data to Trace (Torvovia Only)"
        Me.ChkWriteMissingControlsToCache.Size = New System.Drawing.Size(273, 19)
        Me.ChkWriteMissingControlsToCache.TabIndex = 8
        Me.ChkWriteMissingControlsToCache.Visible = False
        '
        'TranslatorForm
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 461)
        Me.Controls.Add(Me.ChkWriteMissingControlsToCache)
        Me.Controls.Add(Me.BtnExportToExcel)
        Me.Controls.Add(Me.TabPane1)
        Me.Controls.Add(Me.BtnViewTranslations)
        Me.Controls.Add(Me.BtnExport)
        Me.Controls.Add(Me.BtnImport)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.EscapeKeyClosesForm = False
        Me.MinimumSize = New System.Drawing.Size(400, 200)
        Me.Name = "TranslatorForm"
        Me.SecurityEnabled = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Translator"
        Me.TranslationEnabled = False
        Me.WalkObjectsEnabled = False
        CType(Me.GridMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GvMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RiReplaceText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riMemo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPane1.ResumeLayout(False)
        Me.ScreenTextPage.ResumeLayout(False)
        Me.MessagesPage.ResumeLayout(False)
        CType(Me.GridMessages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GvMessages, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkWriteMissingControlsToCache.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Private WithEvents GridMain As DevExpress.XtraGrid.GridControl
    Private WithEvents GvMain As DevExpress.XtraGrid.Views.Grid.GridView
    Private WithEvents ColEnglish As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColTranslation As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents riMemo As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Protected WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RiReplaceText As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BtnExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnImport As DevExpress.XtraEditors.SimpleButton
    Private WithEvents BtnViewTranslations As DevExpress.XtraEditors.SimpleButton
    Private WithEvents ScreenTextPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Friend WithEvents MessagesPage As DevExpress.XtraBars.Navigation.TabNavigationPage
    Private WithEvents GridMessages As DevExpress.XtraGrid.GridControl
    Private WithEvents GvMessages As DevExpress.XtraGrid.Views.Grid.GridView
    Private WithEvents ColEngMsg As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColTransMsg As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Private WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Private WithEvents TabPane1 As DevExpress.XtraBars.Navigation.TabPane
    Friend WithEvents ProgressPanel1 As DevExpress.XtraWaitForm.ProgressPanel
    Private WithEvents ColEnumKey As DevExpress.XtraGrid.Columns.GridColumn
    Protected WithEvents BtnExportToExcel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Private WithEvents ChkWriteMissingControlsToCache As DevExpress.XtraEditors.CheckEdit
End Class
