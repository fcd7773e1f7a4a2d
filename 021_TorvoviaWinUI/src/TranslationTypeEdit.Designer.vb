<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TranslationTypeEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TranslationTypeEdit))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Me.TxtTranslationTypeDescription = New DevExpress.XtraEditors.TextEdit()
        Me.LblTxtTranslationTypeDescriptionCaption = New DevExpress.XtraEditors.LabelControl()
        Me.TranslationTextListControl1 = New Torvovia.WinUI.TranslationTextListControl()
        Me.BtnRefreshTranslationCache = New DevExpress.XtraEditors.SimpleButton()
        Me.TxtCultureName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblMoreCultureCodes = New DevExpress.XtraEditors.LabelControl()
        Me.BtnSetUserDefault = New DevExpress.XtraEditors.SimpleButton()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.BtnSetAppDefault = New DevExpress.XtraEditors.SimpleButton()
        Me.lblCurrentUserTranslation = New DevExpress.XtraEditors.LabelControl()
        Me.lblCurrentAppDefault = New DevExpress.XtraEditors.LabelControl()
        Me.ChkTranslatePivotReports = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlButtons.SuspendLayout()
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCtrlBase.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtTranslationTypeDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TranslationTextListControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtCultureName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChkTranslatePivotReports.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlButtons
        '
        Me.PanelControlButtons.Controls.Add(Me.BtnRefreshTranslationCache)
        Me.PanelControlButtons.Location = New System.Drawing.Point(0, 527)
        Me.PanelControlButtons.Size = New System.Drawing.Size(917, 35)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.Label1, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.btnSave, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.Label2, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.btnNew, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.ControlNavigator1, 0)
        Me.PanelControlButtons.Controls.SetChildIndex(Me.BtnRefreshTranslationCache, 0)
        '
        'btnCancel
        '
        Me.btnCancel.ImageOptions.Image = CType(resources.GetObject("btnCancel.ImageOptions.Image"), System.Drawing.Image)
        Me.btnCancel.Location = New System.Drawing.Point(835, 7)
        '
        'btnSave
        '
        Me.btnSave.ImageOptions.Image = CType(resources.GetObject("btnSave.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(756, 7)
        '
        'ControlNavigator1
        '
        Me.ControlNavigator1.Buttons.Append.Visible = False
        Me.ControlNavigator1.Buttons.CancelEdit.Visible = False
        Me.ControlNavigator1.Buttons.Edit.Visible = False
        Me.ControlNavigator1.Buttons.EndEdit.Visible = False
        Me.ControlNavigator1.Buttons.NextPage.Visible = False
        Me.ControlNavigator1.Buttons.PrevPage.Visible = False
        Me.ControlNavigator1.Buttons.Remove.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(831, 7)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(752, 7)
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.Image = CType(resources.GetObject("btnNew.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNew.Location = New System.Drawing.Point(677, 7)
        '
        'XtraTabCtrlBase
        '
        Me.XtraTabCtrlBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XtraTabCtrlBase.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.Appearance.Options.UseBackColor = True
        Me.XtraTabCtrlBase.AppearancePage.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabCtrlBase.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabCtrlBase.Location = New System.Drawing.Point(0, 103)
        Me.XtraTabCtrlBase.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabCtrlBase.Size = New System.Drawing.Size(917, 425)
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Appearance.PageClient.BackColor = System.Drawing.SystemColors.Control
        Me.XtraTabPage1.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPage1.Controls.Add(Me.TranslationTextListControl1)
        Me.XtraTabPage1.Size = New System.Drawing.Size(915, 400)
        Me.XtraTabPage1.Text = "Translation Text"
        '
        'ErrProvider1
        '
        '
        'TxtTranslationTypeDescription
        '
        Me.TxtTranslationTypeDescription.Location = New System.Drawing.Point(95, 9)
        Me.TxtTranslationTypeDescription.Name = "TxtTranslationTypeDescription"
        Me.TxtTranslationTypeDescription.Properties.MaxLength = 50
        Me.TxtTranslationTypeDescription.Size = New System.Drawing.Size(312, 20)
        Me.TxtTranslationTypeDescription.TabIndex = 1
        '
        'LblTxtTranslationTypeDescriptionCaption
        '
        Me.LblTxtTranslationTypeDescriptionCaption.Location = New System.Drawing.Point(16, 12)
        Me.LblTxtTranslationTypeDescriptionCaption.Name = "LblTxtTranslationTypeDescriptionCaption"
        Me.LblTxtTranslationTypeDescriptionCaption.Size = New System.Drawing.Size(53, 13)
        Me.LblTxtTranslationTypeDescriptionCaption.TabIndex = 0
        Me.LblTxtTranslationTypeDescriptionCaption.Text = "&Description"
        '
        'TranslationTextListControl1
        '
        Me.TranslationTextListControl1.AfterSortFocusFirstRow = True
        Me.TranslationTextListControl1.AllowMultiSelect = True
        Me.TranslationTextListControl1.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.TranslationTextListControl1.Appearance.Options.UseBackColor = True
        Me.TranslationTextListControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TranslationTextListControl1.FilterGroupText = "List Filters"
        Me.TranslationTextListControl1.GridEditable = False
        Me.TranslationTextListControl1.GridEditAddMethod = Torvovia.WinUI.BaseListControl.GridEditAddMethodIndex.NewGridRow
        Me.TranslationTextListControl1.GridLayoutKey = Nothing
        Me.TranslationTextListControl1.GridUpdateInProgress = False
        Me.TranslationTextListControl1.IgnoreObjectEvents = False
        Me.TranslationTextListControl1.KeyFieldName = ""
        Me.TranslationTextListControl1.LayoutRegistryKey = Nothing
        Me.TranslationTextListControl1.LoadingImage = CType(resources.GetObject("TranslationTextListControl1.LoadingImage"), System.Drawing.Image)
        Me.TranslationTextListControl1.LoadingImageSizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TranslationTextListControl1.Location = New System.Drawing.Point(0, 0)
        Me.TranslationTextListControl1.Name = "TranslationTextListControl1"
        Me.TranslationTextListControl1.NewRowOnTop = False
        Me.TranslationTextListControl1.ObjectChangedEventProcessing = False
        Me.TranslationTextListControl1.PreserveGridLayoutOnRefresh = True
        Me.TranslationTextListControl1.RecordNavigatorTextStringFormat = "Record {0} of {1}"
        Me.TranslationTextListControl1.ShowExportButton = False
        Me.TranslationTextListControl1.ShowFilters = False
        Me.TranslationTextListControl1.ShowGroupByBox = False
        Me.TranslationTextListControl1.Size = New System.Drawing.Size(915, 400)
        Me.TranslationTextListControl1.TabIndex = 0
        Me.TranslationTextListControl1.ToolTip = Nothing
        Me.TranslationTextListControl1.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None
        Me.TranslationTextListControl1.ToolTipTitle = Nothing
        Me.TranslationTextListControl1.UpdateMethod = Torvovia.WinUI.BaseListControl.UpdateMethodIndex.UserClicksSave
        '
        'BtnRefreshTranslationCache
        '
        Me.BtnRefreshTranslationCache.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRefreshTranslationCache.ImageOptions.Image = My.Resources.Resources.MenuBar_Refresh
        Me.BtnRefreshTranslationCache.Location = New System.Drawing.Point(506, 7)
        Me.BtnRefreshTranslationCache.Name = "BtnRefreshTranslationCache"
        Me.BtnRefreshTranslationCache.Size = New System.Drawing.Size(165, 23)
        Me.BtnRefreshTranslationCache.TabIndex = 2
        Me.BtnRefreshTranslationCache.TabStop = False
        Me.BtnRefreshTranslationCache.Text = "Refresh Translation Cache"
        '
        'TxtCultureName
        '
        Me.TxtCultureName.Location = New System.Drawing.Point(95, 35)
        Me.TxtCultureName.Name = "TxtCultureName"
        Me.TxtCultureName.Properties.MaxLength = 10
        Me.TxtCultureName.Size = New System.Drawing.Size(84, 20)
        Me.TxtCultureName.TabIndex = 3
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(16, 38)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(65, 13)
        Me.LabelControl1.TabIndex = 4
        Me.LabelControl1.Text = "Culture Name"
        '
        'lblMoreCultureCodes
        '
        Me.lblMoreCultureCodes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMoreCultureCodes.Location = New System.Drawing.Point(185, 38)
        Me.lblMoreCultureCodes.Name = "lblMoreCultureCodes"
        Me.lblMoreCultureCodes.Size = New System.Drawing.Size(233, 13)
        Me.lblMoreCultureCodes.TabIndex = 5
        Me.lblMoreCultureCodes.Text = "Culture Name such as en-NZ, it-IT, click for more"
        '
        'BtnSetUserDefault
        '
        Me.BtnSetUserDefault.ImageOptions.Image = My.Resources.Resources.BO_Resume
        Me.BtnSetUserDefault.Location = New System.Drawing.Point(445, 7)
        Me.BtnSetUserDefault.Name = "BtnSetUserDefault"
        Me.BtnSetUserDefault.Size = New System.Drawing.Size(137, 23)
        ToolTipTitleItem1.Text = "Set as User Default"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Sets this translation as the default for the current user"
        ToolTipTitleItem2.LeftIndent = 6
        ToolTipTitleItem2.Text = "Hold Shit and Click to Reset to default"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.Items.Add(ToolTipTitleItem2)
        Me.BtnSetUserDefault.SuperTip = SuperToolTip1
        Me.BtnSetUserDefault.TabIndex = 6
        Me.BtnSetUserDefault.TabStop = False
        Me.BtnSetUserDefault.Text = "Set as User Default"
        Me.BtnSetUserDefault.ToolTipController = Me.ToolTipController1
        '
        'ToolTipController1
        '
        Me.ToolTipController1.Rounded = True
        Me.ToolTipController1.ShowBeak = True
        '
        'BtnSetAppDefault
        '
        Me.BtnSetAppDefault.ImageOptions.Image = My.Resources.Resources.BO_Department
        Me.BtnSetAppDefault.Location = New System.Drawing.Point(445, 39)
        Me.BtnSetAppDefault.Name = "BtnSetAppDefault"
        Me.BtnSetAppDefault.Size = New System.Drawing.Size(137, 23)
        ToolTipTitleItem3.Text = "Set as App Default"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Sets this translation as the Default translation for ALL users." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "User settings wil" & _
    "l override this Application Default setting."
        ToolTipTitleItem4.LeftIndent = 6
        ToolTipTitleItem4.Text = "Hold Shit and Click to Reset to default"
        SuperToolTip2.Items.Add(ToolTipTitleItem3)
        SuperToolTip2.Items.Add(ToolTipItem2)
        SuperToolTip2.Items.Add(ToolTipTitleItem4)
        Me.BtnSetAppDefault.SuperTip = SuperToolTip2
        Me.BtnSetAppDefault.TabIndex = 7
        Me.BtnSetAppDefault.TabStop = False
        Me.BtnSetAppDefault.Text = "Set as App Default"
        '
        'lblCurrentUserTranslation
        '
        Me.lblCurrentUserTranslation.Location = New System.Drawing.Point(588, 11)
        Me.lblCurrentUserTranslation.Name = "lblCurrentUserTranslation"
        Me.lblCurrentUserTranslation.Size = New System.Drawing.Size(3, 13)
        Me.lblCurrentUserTranslation.TabIndex = 8
        Me.lblCurrentUserTranslation.Text = " "
        '
        'lblCurrentAppDefault
        '
        Me.lblCurrentAppDefault.Location = New System.Drawing.Point(588, 43)
        Me.lblCurrentAppDefault.Name = "lblCurrentAppDefault"
        Me.lblCurrentAppDefault.Size = New System.Drawing.Size(3, 13)
        Me.lblCurrentAppDefault.TabIndex = 9
        Me.lblCurrentAppDefault.Text = " "
        '
        'ChkTranslatePivotReports
        '
        Me.ChkTranslatePivotReports.Location = New System.Drawing.Point(16, 61)
        Me.ChkTranslatePivotReports.Name = "ChkTranslatePivotReports"
        Me.ChkTranslatePivotReports.Properties.Caption = "Translate Pivot Reports"
        Me.ChkTranslatePivotReports.Size = New System.Drawing.Size(144, 20)
        Me.ChkTranslatePivotReports.TabIndex = 10
        '
        'TranslationTypeEdit
        '
        Me.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(917, 562)
        Me.Controls.Add(Me.ChkTranslatePivotReports)
        Me.Controls.Add(Me.lblCurrentAppDefault)
        Me.Controls.Add(Me.lblCurrentUserTranslation)
        Me.Controls.Add(Me.BtnSetAppDefault)
        Me.Controls.Add(Me.BtnSetUserDefault)
        Me.Controls.Add(Me.lblMoreCultureCodes)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.TxtCultureName)
        Me.Controls.Add(Me.LblTxtTranslationTypeDescriptionCaption)
        Me.Controls.Add(Me.TxtTranslationTypeDescription)
        Me.IconOptions.Icon = CType(resources.GetObject("TranslationTypeEdit.IconOptions.Icon"), System.Drawing.Icon)
        Me.Name = "TranslationTypeEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Translation Type - Edit"
        Me.Controls.SetChildIndex(Me.TxtTranslationTypeDescription, 0)
        Me.Controls.SetChildIndex(Me.LblTxtTranslationTypeDescriptionCaption, 0)
        Me.Controls.SetChildIndex(Me.PanelControlButtons, 0)
        Me.Controls.SetChildIndex(Me.XtraTabCtrlBase, 0)
        Me.Controls.SetChildIndex(Me.TxtCultureName, 0)
        Me.Controls.SetChildIndex(Me.LabelControl1, 0)
        Me.Controls.SetChildIndex(Me.lblMoreCultureCodes, 0)
        Me.Controls.SetChildIndex(Me.BtnSetUserDefault, 0)
        Me.Controls.SetChildIndex(Me.BtnSetAppDefault, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentUserTranslation, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentAppDefault, 0)
        Me.Controls.SetChildIndex(Me.ChkTranslatePivotReports, 0)
        CType(Me.PanelControlButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlButtons.ResumeLayout(False)
        CType(Me.XtraTabCtrlBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCtrlBase.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtTranslationTypeDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TranslationTextListControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtCultureName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChkTranslatePivotReports.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTxtTranslationTypeDescriptionCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtTranslationTypeDescription As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TranslationTextListControl1 As TranslationTextListControl
    Friend WithEvents BtnRefreshTranslationCache As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Private WithEvents TxtCultureName As DevExpress.XtraEditors.TextEdit
    Private WithEvents lblMoreCultureCodes As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnSetUserDefault As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnSetAppDefault As DevExpress.XtraEditors.SimpleButton
    Private WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Private WithEvents lblCurrentUserTranslation As DevExpress.XtraEditors.LabelControl
    Private WithEvents lblCurrentAppDefault As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ChkTranslatePivotReports As DevExpress.XtraEditors.CheckEdit
End Class
