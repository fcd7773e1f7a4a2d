Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomGridControl
  Inherits DevExpress.XtraEditors.XtraUserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.GridMain = New DevExpress.XtraGrid.GridControl()
    Me.GvMain = New DevExpress.XtraGrid.Views.Grid.GridView()
    Me.RiTxtCurrency = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
    Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
    Me.GridContainerPanel = New DevExpress.XtraEditors.GroupControl()
    Me.RsProgCtrlExport = New RsProgressControl()
    CType(Me.GridMain, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.GvMain, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RiTxtCurrency, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.GridContainerPanel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GridContainerPanel.SuspendLayout()
    Me.SuspendLayout()
    '
    'GridMain
    '
    Me.GridMain.Dock = System.Windows.Forms.DockStyle.Fill
    Me.GridMain.EmbeddedNavigator.Buttons.Append.Visible = False
    Me.GridMain.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
    Me.GridMain.EmbeddedNavigator.Buttons.Edit.Visible = False
    Me.GridMain.EmbeddedNavigator.Buttons.EndEdit.Visible = False
    Me.GridMain.EmbeddedNavigator.Buttons.Remove.Visible = False
    Me.GridMain.Location = New System.Drawing.Point(2, 23)
    Me.GridMain.MainView = Me.GvMain
    Me.GridMain.Name = "GridMain"
    Me.GridMain.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RiTxtCurrency})
    Me.GridMain.Size = New System.Drawing.Size(631, 471)
    Me.GridMain.TabIndex = 0
    Me.GridMain.ToolTipController = Me.ToolTipController1
    Me.GridMain.UseEmbeddedNavigator = True
    Me.GridMain.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GvMain})
    '
    'GvMain
    '
    Me.GvMain.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.GvMain.Appearance.FocusedRow.Options.UseBackColor = True
    Me.GvMain.GridControl = Me.GridMain
    Me.GvMain.Name = "GvMain"
    Me.GvMain.OptionsBehavior.AutoExpandAllGroups = True
    Me.GvMain.OptionsBehavior.AutoPopulateColumns = False
    Me.GvMain.OptionsBehavior.Editable = False
    Me.GvMain.OptionsCustomization.CustomizationFormSearchBoxVisible = True
    Me.GvMain.OptionsFilter.UseNewCustomFilterDialog = True
    Me.GvMain.OptionsLayout.LayoutVersion = "1"
    Me.GvMain.OptionsLayout.StoreAllOptions = True
    Me.GvMain.OptionsLayout.StoreAppearance = True
    Me.GvMain.OptionsLayout.StoreFormatRules = True
    Me.GvMain.OptionsMenu.ShowConditionalFormattingItem = True
    Me.GvMain.OptionsMenu.ShowGroupSummaryEditorItem = True
    Me.GvMain.OptionsSelection.MultiSelect = True
    Me.GvMain.OptionsView.ColumnAutoWidth = False
    '
    'RiTxtCurrency
    '
    Me.RiTxtCurrency.AutoHeight = False
    Me.RiTxtCurrency.Mask.EditMask = "c2"
    Me.RiTxtCurrency.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
    Me.RiTxtCurrency.Mask.UseMaskAsDisplayFormat = True
    Me.RiTxtCurrency.Name = "RiTxtCurrency"
    '
    'GridContainerPanel
    '
    Me.GridContainerPanel.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GridContainerPanel.AppearanceCaption.Options.UseFont = True
    Me.GridContainerPanel.AppearanceCaption.Options.UseTextOptions = True
    Me.GridContainerPanel.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
    Me.GridContainerPanel.Controls.Add(Me.GridMain)
    Me.GridContainerPanel.Controls.Add(Me.RsProgCtrlExport)
    Me.GridContainerPanel.Dock = System.Windows.Forms.DockStyle.Fill
    Me.GridContainerPanel.Location = New System.Drawing.Point(0, 0)
    Me.GridContainerPanel.Name = "GridContainerPanel"
    Me.GridContainerPanel.Size = New System.Drawing.Size(635, 516)
    Me.GridContainerPanel.TabIndex = 1
    Me.GridContainerPanel.Text = "Grid Title"
    '
    'RsProgCtrlExport
    '
    Me.RsProgCtrlExport.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.RsProgCtrlExport.EditValue = Nothing
    Me.RsProgCtrlExport.Location = New System.Drawing.Point(2, 494)
    Me.RsProgCtrlExport.Name = "RsProgCtrlExport"
    Me.RsProgCtrlExport.ReadOnly = False
    Me.RsProgCtrlExport.Size = New System.Drawing.Size(631, 20)
    Me.RsProgCtrlExport.TabIndex = 1
    Me.RsProgCtrlExport.Visible = False
    '
    'CustomGridControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.GridContainerPanel)
    Me.Name = "CustomGridControl"
    Me.Size = New System.Drawing.Size(635, 516)
    CType(Me.GridMain, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.GvMain, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RiTxtCurrency, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.GridContainerPanel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GridContainerPanel.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Protected WithEvents GridMain As DevExpress.XtraGrid.GridControl
  Protected WithEvents GvMain As DevExpress.XtraGrid.Views.Grid.GridView
  Protected WithEvents GridContainerPanel As DevExpress.XtraEditors.GroupControl
  Protected Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
  Friend WithEvents RiTxtCurrency As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
  Friend WithEvents RsProgCtrlExport As RsProgressControl
End Class
End Namespace
