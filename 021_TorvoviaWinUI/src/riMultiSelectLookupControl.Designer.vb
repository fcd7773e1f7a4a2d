<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class riMultiSelectLookupControl
    Inherits DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PopupContainerControl1 = New DevExpress.XtraEditors.PopupContainerControl()
        Me.GridCtrlMultiSelectLookUp = New DevExpress.XtraGrid.GridControl()
        Me.GridVwMultiSelectLookUp = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SelectedCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.BtnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.PopupContainerEdit1 = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.components.Add(Me.PopupContainerControl1)
        Me.components.Add(Me.PopupContainerEdit1)
        CType(Me.PopupContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerControl1.SuspendLayout()
        CType(Me.GridCtrlMultiSelectLookUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridVwMultiSelectLookUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SelectedCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PopupContainerEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PopupContainerControl1
        '
        Me.PopupContainerControl1.Controls.Add(Me.GridCtrlMultiSelectLookUp)
        Me.PopupContainerControl1.Controls.Add(Me.PanelControl1)
        Me.PopupContainerControl1.Location = New System.Drawing.Point(3, 26)
        Me.PopupContainerControl1.Name = "PopupContainerControl1"
        Me.PopupContainerControl1.Size = New System.Drawing.Size(314, 256)
        Me.PopupContainerControl1.TabIndex = 2
        '
        'GridCtrlMultiSelectLookUp
        '
        Me.GridCtrlMultiSelectLookUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridCtrlMultiSelectLookUp.Location = New System.Drawing.Point(0, 0)
        Me.GridCtrlMultiSelectLookUp.MainView = Me.GridVwMultiSelectLookUp
        Me.GridCtrlMultiSelectLookUp.Name = "GridCtrlMultiSelectLookUp"
        Me.GridCtrlMultiSelectLookUp.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.SelectedCheckEdit1})
        Me.GridCtrlMultiSelectLookUp.Size = New System.Drawing.Size(314, 233)
        Me.GridCtrlMultiSelectLookUp.TabIndex = 0
        Me.GridCtrlMultiSelectLookUp.ToolTipController = Me.ToolTipController1
        Me.GridCtrlMultiSelectLookUp.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridVwMultiSelectLookUp})
        '
        'GridVwMultiSelectLookUp
        '
        Me.GridVwMultiSelectLookUp.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.GridVwMultiSelectLookUp.Appearance.FocusedRow.Options.UseBackColor = True
        Me.GridVwMultiSelectLookUp.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridVwMultiSelectLookUp.GridControl = Me.GridCtrlMultiSelectLookUp
        Me.GridVwMultiSelectLookUp.Name = "GridVwMultiSelectLookUp"
        Me.GridVwMultiSelectLookUp.OptionsBehavior.AllowIncrementalSearch = True
        Me.GridVwMultiSelectLookUp.OptionsBehavior.FocusLeaveOnTab = True
        Me.GridVwMultiSelectLookUp.OptionsCustomization.AllowColumnMoving = False
        Me.GridVwMultiSelectLookUp.OptionsCustomization.AllowGroup = False
        Me.GridVwMultiSelectLookUp.OptionsCustomization.AllowQuickHideColumns = False
        Me.GridVwMultiSelectLookUp.OptionsNavigation.UseTabKey = False
        Me.GridVwMultiSelectLookUp.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridVwMultiSelectLookUp.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GridVwMultiSelectLookUp.OptionsView.ShowColumnHeaders = False
        Me.GridVwMultiSelectLookUp.OptionsView.ShowDetailButtons = False
        Me.GridVwMultiSelectLookUp.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridVwMultiSelectLookUp.OptionsView.ShowGroupPanel = False
        Me.GridVwMultiSelectLookUp.OptionsView.ShowIndicator = False
        '
        'SelectedCheckEdit1
        '
        Me.SelectedCheckEdit1.AutoHeight = False
        Me.SelectedCheckEdit1.Name = "SelectedCheckEdit1"
        '
        'ToolTipController1
        '
        Me.ToolTipController1.ShowBeak = True
        Me.ToolTipController1.ToolTipLocation = DevExpress.Utils.ToolTipLocation.BottomLeft
        Me.ToolTipController1.ToolTipType = DevExpress.Utils.ToolTipType.SuperTip
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.BtnCancel)
        Me.PanelControl1.Controls.Add(Me.BtnOK)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(0, 233)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(314, 23)
        Me.PanelControl1.TabIndex = 1
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(253, 0)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(61, 23)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Cancel"
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Location = New System.Drawing.Point(197, 0)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(50, 23)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        '
        'PopupContainerEdit1
        '
        Me.PopupContainerEdit1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PopupContainerEdit1.Location = New System.Drawing.Point(0, 0)
        Me.PopupContainerEdit1.Name = "PopupContainerEdit1"
        Me.PopupContainerEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PopupContainerEdit1.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Buffered
        Me.PopupContainerEdit1.Properties.ExportMode = DevExpress.XtraEditors.Repository.ExportMode.DisplayText
        Me.PopupContainerEdit1.Properties.Mask.EditMask = "\P{Ll}+"
        Me.PopupContainerEdit1.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.PopupContainerEdit1.Properties.PopupControl = Me.PopupContainerControl1
        Me.PopupContainerEdit1.Properties.ShowPopupCloseButton = False
        Me.PopupContainerEdit1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
        Me.PopupContainerEdit1.Properties.ValidateOnEnterKey = True
        Me.PopupContainerEdit1.Size = New System.Drawing.Size(323, 20)
        Me.PopupContainerEdit1.TabIndex = 0
        Me.PopupContainerEdit1.ToolTipController = Me.ToolTipController1
        Me.PopupContainerEdit1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Error
        '
        'Timer1
        '
        Me.Timer1.Interval = 600
        '
        'riMultiSelectLookupControl
        '
        CType(Me.PopupContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerControl1.ResumeLayout(False)
        CType(Me.GridCtrlMultiSelectLookUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridVwMultiSelectLookUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SelectedCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.PopupContainerEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents PopupContainerControl1 As DevExpress.XtraEditors.PopupContainerControl
    Protected WithEvents GridCtrlMultiSelectLookUp As DevExpress.XtraGrid.GridControl
    Public WithEvents GridVwMultiSelectLookUp As DevExpress.XtraGrid.Views.Grid.GridView
    Protected WithEvents SelectedCheckEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Protected WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents BtnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PopupContainerEdit1 As DevExpress.XtraEditors.PopupContainerEdit
    Protected WithEvents Timer1 As System.Windows.Forms.Timer
End Class
