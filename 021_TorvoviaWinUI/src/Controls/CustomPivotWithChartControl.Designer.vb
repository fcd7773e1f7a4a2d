Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomPivotWithChartControl
    Inherits RsBaseControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Dim fcPiv As DevExpress.XtraPivotGrid.PivotGridStyleFormatCondition = New DevExpress.XtraPivotGrid.PivotGridStyleFormatCondition()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.PivotGrid = New DevExpress.XtraPivotGrid.PivotGridControl()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.PnlGridSummaries = New DevExpress.XtraEditors.PanelControl()
        Me.SumLabelValue = New DevExpress.XtraEditors.LabelControl()
        Me.CountLabelValue = New DevExpress.XtraEditors.LabelControl()
        Me.SumLabel = New DevExpress.XtraEditors.LabelControl()
        Me.CountLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AvgLabelValue = New DevExpress.XtraEditors.LabelControl()
        Me.AvgLabel = New DevExpress.XtraEditors.LabelControl()
        Me.FilterContainer = New DevExpress.XtraEditors.PanelControl()
        Me.lblChartWillLoadAtRuntimeMessage = New DevExpress.XtraEditors.LabelControl()
        Me.PnlDisplayMode = New DevExpress.XtraEditors.PanelControl()
        Me.BtnAddExpressionField = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnShowFieldChooser = New DevExpress.XtraEditors.SimpleButton()
        Me.rgDisplayMode = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.SplitContainerControl2 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.FieldContainer = New DevExpress.XtraEditors.GroupControl()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.PivotGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlGridSummaries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlGridSummaries.SuspendLayout()
        CType(Me.FilterContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlDisplayMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlDisplayMode.SuspendLayout()
        CType(Me.rgDisplayMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl2.SuspendLayout()
        CType(Me.FieldContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.Horizontal = False
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.PivotGrid)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.PnlGridSummaries)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.FilterContainer)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.lblChartWillLoadAtRuntimeMessage)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(592, 443)
        Me.SplitContainerControl1.SplitterPosition = 313
        Me.SplitContainerControl1.TabIndex = 0
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'PivotGrid
        '
        Me.PivotGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.PivotGrid.Dock = System.Windows.Forms.DockStyle.Fill
        fcPiv.FieldName = ""
        Me.PivotGrid.FormatConditions.AddRange(New DevExpress.XtraPivotGrid.PivotGridStyleFormatCondition() {fcPiv})
        Me.PivotGrid.Location = New System.Drawing.Point(0, 0)
        Me.PivotGrid.Name = "PivotGrid"
        Me.PivotGrid.OptionsBehavior.UseAsyncMode = True
        Me.PivotGrid.OptionsChartDataSource.MaxAllowedPointCountInSeries = 0
        Me.PivotGrid.OptionsChartDataSource.MaxAllowedSeriesCount = 0
        Me.PivotGrid.OptionsCustomization.AllowFilterInCustomizationForm = True
        Me.PivotGrid.OptionsCustomization.AllowSortInCustomizationForm = True
        Me.PivotGrid.OptionsCustomization.CustomizationFormSearchBoxVisible = True
        Me.PivotGrid.OptionsData.DataFieldUnboundExpressionMode = DevExpress.XtraPivotGrid.DataFieldUnboundExpressionMode.UseSummaryValues
        Me.PivotGrid.OptionsData.DataProcessingEngine = DevExpress.XtraPivotGrid.PivotDataProcessingEngine.LegacyOptimized
        Me.PivotGrid.OptionsFilterPopup.ToolbarButtons = CType(63, DevExpress.XtraPivotGrid.FilterPopupToolbarButtons)
        Me.PivotGrid.OptionsLayout.LayoutVersion = "1"
        Me.PivotGrid.OptionsLayout.StoreAppearance = True
        Me.PivotGrid.OptionsLayout.StoreFormatRules = True
        Me.PivotGrid.OptionsLayout.StoreLayoutOptions = True
        Me.PivotGrid.OptionsMenu.EnableFormatRulesMenu = True
        Me.PivotGrid.OptionsView.ShowFilterHeaders = False
        Me.PivotGrid.Size = New System.Drawing.Size(592, 294)
        Me.PivotGrid.TabIndex = 3
        Me.PivotGrid.ToolTipController = Me.ToolTipController1
        '
        'ToolTipController1
        '
        Me.ToolTipController1.Rounded = True
        Me.ToolTipController1.ShowBeak = True
        '
        'PnlGridSummaries
        '
        Me.PnlGridSummaries.Controls.Add(Me.SumLabelValue)
        Me.PnlGridSummaries.Controls.Add(Me.CountLabelValue)
        Me.PnlGridSummaries.Controls.Add(Me.SumLabel)
        Me.PnlGridSummaries.Controls.Add(Me.CountLabel)
        Me.PnlGridSummaries.Controls.Add(Me.AvgLabelValue)
        Me.PnlGridSummaries.Controls.Add(Me.AvgLabel)
        Me.PnlGridSummaries.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlGridSummaries.Location = New System.Drawing.Point(0, 294)
        Me.PnlGridSummaries.Name = "PnlGridSummaries"
        Me.PnlGridSummaries.Size = New System.Drawing.Size(592, 19)
        Me.PnlGridSummaries.TabIndex = 4
        '
        'SumLabelValue
        '
        Me.SumLabelValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumLabelValue.Location = New System.Drawing.Point(384, 2)
        Me.SumLabelValue.Name = "SumLabelValue"
        Me.SumLabelValue.Size = New System.Drawing.Size(31, 13)
        Me.SumLabelValue.TabIndex = 23
        Me.SumLabelValue.Text = "VALUE"
        Me.SumLabelValue.Visible = False
        '
        'CountLabelValue
        '
        Me.CountLabelValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CountLabelValue.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.CountLabelValue.Location = New System.Drawing.Point(506, 2)
        Me.CountLabelValue.Name = "CountLabelValue"
        Me.CountLabelValue.Size = New System.Drawing.Size(31, 13)
        Me.CountLabelValue.TabIndex = 21
        Me.CountLabelValue.Text = "VALUE"
        Me.CountLabelValue.Visible = False
        '
        'SumLabel
        '
        Me.SumLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SumLabel.Location = New System.Drawing.Point(353, 2)
        Me.SumLabel.Name = "SumLabel"
        Me.SumLabel.Size = New System.Drawing.Size(25, 13)
        Me.SumLabel.TabIndex = 22
        Me.SumLabel.Text = "SUM:"
        Me.SumLabel.Visible = False
        '
        'CountLabel
        '
        Me.CountLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CountLabel.Location = New System.Drawing.Point(461, 2)
        Me.CountLabel.Name = "CountLabel"
        Me.CountLabel.Size = New System.Drawing.Size(39, 13)
        Me.CountLabel.TabIndex = 20
        Me.CountLabel.Text = "COUNT:"
        Me.CountLabel.Visible = False
        '
        'AvgLabelValue
        '
        Me.AvgLabelValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AvgLabelValue.Location = New System.Drawing.Point(275, 2)
        Me.AvgLabelValue.Name = "AvgLabelValue"
        Me.AvgLabelValue.Size = New System.Drawing.Size(31, 13)
        Me.AvgLabelValue.TabIndex = 19
        Me.AvgLabelValue.Text = "VALUE"
        Me.AvgLabelValue.Visible = False
        '
        'AvgLabel
        '
        Me.AvgLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AvgLabel.Location = New System.Drawing.Point(247, 2)
        Me.AvgLabel.Name = "AvgLabel"
        Me.AvgLabel.Size = New System.Drawing.Size(24, 13)
        Me.AvgLabel.TabIndex = 18
        Me.AvgLabel.Text = "AVG:"
        Me.AvgLabel.Visible = False
        '
        'FilterContainer
        '
        Me.FilterContainer.Location = New System.Drawing.Point(100, 100)
        Me.FilterContainer.Name = "FilterContainer"
        Me.FilterContainer.Size = New System.Drawing.Size(50, 100)
        Me.FilterContainer.TabIndex = 1
        Me.FilterContainer.Visible = False
        '
        'lblChartWillLoadAtRuntimeMessage
        '
        Me.lblChartWillLoadAtRuntimeMessage.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblChartWillLoadAtRuntimeMessage.Location = New System.Drawing.Point(237, 56)
        Me.lblChartWillLoadAtRuntimeMessage.Name = "lblChartWillLoadAtRuntimeMessage"
        Me.lblChartWillLoadAtRuntimeMessage.Size = New System.Drawing.Size(119, 13)
        Me.lblChartWillLoadAtRuntimeMessage.TabIndex = 0
        Me.lblChartWillLoadAtRuntimeMessage.Text = "Chart will load at runtime"
        '
        'PnlDisplayMode
        '
        Me.PnlDisplayMode.Controls.Add(Me.BtnAddExpressionField)
        Me.PnlDisplayMode.Controls.Add(Me.BtnShowFieldChooser)
        Me.PnlDisplayMode.Controls.Add(Me.rgDisplayMode)
        Me.PnlDisplayMode.Controls.Add(Me.LabelControl4)
        Me.PnlDisplayMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.PnlDisplayMode.Location = New System.Drawing.Point(0, 0)
        Me.PnlDisplayMode.Name = "PnlDisplayMode"
        Me.PnlDisplayMode.Size = New System.Drawing.Size(592, 24)
        Me.PnlDisplayMode.TabIndex = 2
        '
        'BtnAddExpressionField
        '
        Me.BtnAddExpressionField.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnAddExpressionField.ImageOptions.Image = My.Resources.add_16x16
        Me.BtnAddExpressionField.Location = New System.Drawing.Point(376, 2)
        Me.BtnAddExpressionField.Name = "BtnAddExpressionField"
        Me.BtnAddExpressionField.Size = New System.Drawing.Size(107, 20)
        Me.BtnAddExpressionField.TabIndex = 2
        Me.BtnAddExpressionField.Text = "Add Expression"
        '
        'BtnShowFieldChooser
        '
        Me.BtnShowFieldChooser.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnShowFieldChooser.ImageOptions.Image = My.Resources.contentarrangeinrows_16x16
        Me.BtnShowFieldChooser.Location = New System.Drawing.Point(483, 2)
        Me.BtnShowFieldChooser.Name = "BtnShowFieldChooser"
        Me.BtnShowFieldChooser.Size = New System.Drawing.Size(107, 20)
        Me.BtnShowFieldChooser.TabIndex = 3
        Me.BtnShowFieldChooser.Text = "Field Chooser"
        '
        'rgDisplayMode
        '
        Me.rgDisplayMode.EditValue = 0
        Me.rgDisplayMode.Location = New System.Drawing.Point(46, 0)
        Me.rgDisplayMode.Name = "rgDisplayMode"
        Me.rgDisplayMode.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(0, "Both"), New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Grid Only"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Chart Only")})
        Me.rgDisplayMode.Size = New System.Drawing.Size(246, 24)
        Me.rgDisplayMode.TabIndex = 1
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(6, 5)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(34, 13)
        Me.LabelControl4.TabIndex = 0
        Me.LabelControl4.Text = "Display"
        '
        'SplitContainerControl2
        '
        Me.SplitContainerControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl2.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.SplitContainerControl2.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainerControl2.Name = "SplitContainerControl2"
        '
        'SplitContainerControl2.Panel1
        '
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.SplitContainerControl1)
        Me.SplitContainerControl2.Panel1.Text = "Panel1"
        '
        'SplitContainerControl2.Panel2
        '
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.FieldContainer)
        Me.SplitContainerControl2.Panel2.Text = "Panel2"
        Me.SplitContainerControl2.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
        Me.SplitContainerControl2.Size = New System.Drawing.Size(592, 443)
        Me.SplitContainerControl2.SplitterPosition = 282
        Me.SplitContainerControl2.TabIndex = 3
        Me.SplitContainerControl2.Text = "SplitContainerControl2"
        '
        'FieldContainer
        '
        Me.FieldContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FieldContainer.Location = New System.Drawing.Point(0, 0)
        Me.FieldContainer.Name = "FieldContainer"
        Me.FieldContainer.Size = New System.Drawing.Size(0, 0)
        Me.FieldContainer.TabIndex = 0
        Me.FieldContainer.Text = "Fields"
        '
        'CustomPivotWithChartControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerControl2)
        Me.Controls.Add(Me.PnlDisplayMode)
        Me.Name = "CustomPivotWithChartControl"
        Me.Size = New System.Drawing.Size(592, 467)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.PivotGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlGridSummaries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlGridSummaries.ResumeLayout(False)
        Me.PnlGridSummaries.PerformLayout()
        CType(Me.FilterContainer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlDisplayMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlDisplayMode.ResumeLayout(False)
        Me.PnlDisplayMode.PerformLayout()
        CType(Me.rgDisplayMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl2.ResumeLayout(False)
        CType(Me.FieldContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents PnlDisplayMode As DevExpress.XtraEditors.PanelControl
    Protected WithEvents rgDisplayMode As DevExpress.XtraEditors.RadioGroup
    Protected WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Protected WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Protected WithEvents lblChartWillLoadAtRuntimeMessage As DevExpress.XtraEditors.LabelControl
    Protected WithEvents PivotGrid As DevExpress.XtraPivotGrid.PivotGridControl
    Protected WithEvents FilterContainer As DevExpress.XtraEditors.PanelControl
    Protected WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents BtnShowFieldChooser As DevExpress.XtraEditors.SimpleButton
    Private WithEvents SplitContainerControl2 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents FieldContainer As DevExpress.XtraEditors.GroupControl
    Friend WithEvents BtnAddExpressionField As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PnlGridSummaries As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SumLabelValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CountLabelValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SumLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CountLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AvgLabelValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AvgLabel As DevExpress.XtraEditors.LabelControl

End Class
End Namespace
