<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportMenuControl
    Inherits RsBaseControl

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
        Dim StyleFormatCondition1 As DevExpress.XtraTreeList.StyleFormatConditions.StyleFormatCondition = New DevExpress.XtraTreeList.StyleFormatConditions.StyleFormatCondition()
        Dim StyleFormatCondition2 As DevExpress.XtraTreeList.StyleFormatConditions.StyleFormatCondition = New DevExpress.XtraTreeList.StyleFormatConditions.StyleFormatCondition()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportMenuControl))
        Me.ColNodeType = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ReportTreeList = New DevExpress.XtraTreeList.TreeList()
        Me.ColTitle = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ColID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ColParentID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.components = New System.ComponentModel.Container()
        Me.ReportListBarManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BbiEditSavedCriteria = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiDeleteSavedCriteria = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiRefreshReportsList = New DevExpress.XtraBars.BarButtonItem()
        Me.ReportImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.ReportListPopupMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BciAdminShowAllCriteria = New DevExpress.XtraBars.BarCheckItem()
        CType(Me.ReportTreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportListBarManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportListPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ColNodeType
        '
        Me.ColNodeType.Caption = "NodeType"
        Me.ColNodeType.FieldName = "NodeType"
        Me.ColNodeType.Name = "ColNodeType"
        '
        'ReportTreeList
        '
        Me.ReportTreeList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.ColTitle, Me.ColNodeType, Me.ColID, Me.ColParentID})
        Me.ReportTreeList.Dock = System.Windows.Forms.DockStyle.Fill
        StyleFormatCondition1.Appearance.BackColor = System.Drawing.Color.Azure
        StyleFormatCondition1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        StyleFormatCondition1.Appearance.Options.UseBackColor = True
        StyleFormatCondition1.Appearance.Options.UseFont = True
        StyleFormatCondition1.ApplyToRow = True
        StyleFormatCondition1.Column = Me.ColNodeType
        StyleFormatCondition1.Condition = DevExpress.XtraGrid.FormatConditionEnum.Equal
        StyleFormatCondition1.Value1 = 1
        StyleFormatCondition2.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        StyleFormatCondition2.Appearance.Options.UseFont = True
        StyleFormatCondition2.ApplyToRow = True
        StyleFormatCondition2.Column = Me.ColNodeType
        StyleFormatCondition2.Condition = DevExpress.XtraGrid.FormatConditionEnum.Equal
        StyleFormatCondition2.Value1 = 3
        Me.ReportTreeList.FormatConditions.AddRange(New DevExpress.XtraTreeList.StyleFormatConditions.StyleFormatCondition() {StyleFormatCondition1, StyleFormatCondition2})
        Me.ReportTreeList.Location = New System.Drawing.Point(0, 0)
        Me.ReportTreeList.MenuManager = Me.ReportListBarManager
        Me.ReportTreeList.Name = "ReportTreeList"
        Me.ReportTreeList.OptionsBehavior.AllowExpandOnDblClick = False
        Me.ReportTreeList.OptionsBehavior.AllowIncrementalSearch = True
        Me.ReportTreeList.OptionsBehavior.AutoPopulateColumns = False
        Me.ReportTreeList.OptionsBehavior.Editable = False
        Me.ReportTreeList.OptionsBehavior.ExpandNodesOnIncrementalSearch = True
        Me.ReportTreeList.OptionsBehavior.PopulateServiceColumns = True
        Me.ReportTreeList.OptionsMenu.EnableColumnMenu = False
        Me.ReportTreeList.OptionsMenu.EnableFooterMenu = False
        Me.ReportTreeList.OptionsMenu.EnableNodeMenu = False
        Me.ReportTreeList.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.ReportTreeList.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.ReportTreeList.OptionsView.ShowColumns = False
        Me.ReportTreeList.OptionsView.ShowIndicator = False
        Me.ReportTreeList.OptionsView.ShowRoot = False
        Me.ReportTreeList.OptionsView.ShowVertLines = False
        Me.ReportTreeList.SelectImageList = Me.ReportImageCollection
        Me.ReportTreeList.Size = New System.Drawing.Size(333, 454)
        Me.ReportTreeList.StateImageList = Me.ReportImageCollection
        Me.ReportTreeList.TabIndex = 0
        Me.ReportTreeList.ToolTipController = Me.ToolTipController1
        '
        'ColTitle
        '
        Me.ColTitle.Caption = "Title"
        Me.ColTitle.FieldName = "Title"
        Me.ColTitle.MinWidth = 70
        Me.ColTitle.Name = "ColTitle"
        Me.ColTitle.OptionsColumn.AllowMove = False
        Me.ColTitle.OptionsColumn.AllowMoveToCustomizationForm = False
        Me.ColTitle.OptionsColumn.AllowSort = False
        Me.ColTitle.Visible = True
        Me.ColTitle.VisibleIndex = 0
        '
        'ColID
        '
        Me.ColID.Caption = "ID"
        Me.ColID.FieldName = "ID"
        Me.ColID.Name = "ColID"
        '
        'ColParentID
        '
        Me.ColParentID.Caption = "ParentID"
        Me.ColParentID.FieldName = "ParentID"
        Me.ColParentID.Name = "ColParentID"
        '
        'ReportListBarManager
        '
        Me.ReportListBarManager.DockControls.Add(Me.barDockControlTop)
        Me.ReportListBarManager.DockControls.Add(Me.barDockControlBottom)
        Me.ReportListBarManager.DockControls.Add(Me.barDockControlLeft)
        Me.ReportListBarManager.DockControls.Add(Me.barDockControlRight)
        Me.ReportListBarManager.Form = Me
        Me.ReportListBarManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BbiEditSavedCriteria, Me.BbiDeleteSavedCriteria, Me.BbiRefreshReportsList, Me.BciAdminShowAllCriteria})
        Me.ReportListBarManager.MaxItemId = 4
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(333, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 454)
        Me.barDockControlBottom.Size = New System.Drawing.Size(333, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 454)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(333, 0)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 454)
        '
        'BbiEditSavedCriteria
        '
        Me.BbiEditSavedCriteria.Caption = "Edit Saved Criteria Settings"
        Me.BbiEditSavedCriteria.Glyph = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Edit
        Me.BbiEditSavedCriteria.Id = 0
        Me.BbiEditSavedCriteria.Name = "BbiEditSavedCriteria"
        '
        'BbiDeleteSavedCriteria
        '
        Me.BbiDeleteSavedCriteria.Caption = "Delete Saved Criteria"
        Me.BbiDeleteSavedCriteria.Glyph = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Delete
        Me.BbiDeleteSavedCriteria.Id = 1
        Me.BbiDeleteSavedCriteria.Name = "BbiDeleteSavedCriteria"
        '
        'BbiRefreshReportsList
        '
        Me.BbiRefreshReportsList.Caption = "Refresh Reports List"
        Me.BbiRefreshReportsList.Glyph = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Refresh
        Me.BbiRefreshReportsList.Id = 2
        Me.BbiRefreshReportsList.Name = "BbiRefreshReportsList"
        '
        'ReportImageCollection
        '
        Me.ReportImageCollection.ImageStream = CType(resources.GetObject("ReportImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ReportImageCollection.Images.SetKeyName(0, "ReportGroupImage")
        Me.ReportImageCollection.Images.SetKeyName(1, "DefaultReportIcon")
        '
        'ReportListPopupMenu
        '
        Me.ReportListPopupMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BbiEditSavedCriteria), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiDeleteSavedCriteria), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiRefreshReportsList, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BciAdminShowAllCriteria)})
        Me.ReportListPopupMenu.Manager = Me.ReportListBarManager
        Me.ReportListPopupMenu.Name = "ReportListPopupMenu"
        '
        'BciAdminShowAllCriteria
        '
        Me.BciAdminShowAllCriteria.Caption = "Show all saved criteria (Admin Only)"
        Me.BciAdminShowAllCriteria.Id = 3
        Me.BciAdminShowAllCriteria.Name = "BciAdminShowAllCriteria"
        '
        'ReportMenuControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ReportTreeList)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ReportMenuControl"
        Me.Size = New System.Drawing.Size(333, 454)
        CType(Me.ReportTreeList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportListBarManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportListPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents ColTitle As DevExpress.XtraTreeList.Columns.TreeListColumn
    Private WithEvents ReportTreeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Private WithEvents ReportListPopupMenu As DevExpress.XtraBars.PopupMenu
    Private WithEvents ReportListBarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Private WithEvents ColID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Private WithEvents ColParentID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Private WithEvents ColNodeType As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents BbiEditSavedCriteria As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BbiDeleteSavedCriteria As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BbiRefreshReportsList As DevExpress.XtraBars.BarButtonItem
    Private WithEvents ReportImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents BciAdminShowAllCriteria As DevExpress.XtraBars.BarCheckItem

End Class
