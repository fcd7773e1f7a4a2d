Partial Class ReportDesigner
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim SuperToolTip33 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem33 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem33 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip34 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem34 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem34 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip35 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem35 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem35 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip36 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem36 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem36 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip37 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem37 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem37 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip38 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem38 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem38 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip39 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem39 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem39 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip40 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem40 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem40 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip41 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem41 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem41 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip42 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem42 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem42 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip43 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem43 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem43 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip44 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem44 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem44 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip45 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem45 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem45 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip46 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem46 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem46 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip47 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem47 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem47 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip48 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem48 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem48 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip49 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem49 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem49 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip50 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem50 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem50 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip51 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem51 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem51 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip52 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem52 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem52 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip53 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem53 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem53 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip54 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem54 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem54 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip55 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem55 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem55 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip56 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem56 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem56 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip57 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem57 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem57 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip58 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem58 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem58 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip59 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem59 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem59 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip60 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem60 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem60 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip61 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem61 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem61 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip62 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem62 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem62 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.CommandBarItem50.ImageOptions.LargeImage = CType(DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlRefreshLarge, System.Drawing.Image)
        Me.CommandBarItem50.Name = "CommandBarItem50"
        SuperToolTip33.FixedTooltipWidth = True
        ToolTipTitleItem33.Text = "Refresh"
        ToolTipItem33.LeftIndent = 6
        ToolTipItem33.Text = "Refresh this page."
        SuperToolTip33.Items.Add(ToolTipTitleItem33)
        SuperToolTip33.Items.Add(ToolTipItem33)
        SuperToolTip33.MaxWidth = 210
        Me.CommandBarItem50.SuperTip = SuperToolTip33
        Me.CommandBarItem51.Caption = "Find"
        Me.CommandBarItem51.Command = DevExpress.XtraReports.UserDesigner.ReportCommand.HtmlFind
        Me.CommandBarItem51.Enabled = False
        Me.CommandBarItem51.Id = 57
        Me.CommandBarItem51.ImageOptions.Image = CType(DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlFind, System.Drawing.Image)
        Me.CommandBarItem51.ImageOptions.LargeImage = CType(DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_HtmlFindLarge, System.Drawing.Image)
        Me.CommandBarItem51.Name = "CommandBarItem51"
        SuperToolTip34.FixedTooltipWidth = True
        ToolTipTitleItem34.Text = "Find"
        ToolTipItem34.LeftIndent = 6
        ToolTipItem34.Text = "Find the text on this page."
        SuperToolTip34.Items.Add(ToolTipTitleItem34)
        SuperToolTip34.Items.Add(ToolTipItem34)
        SuperToolTip34.MaxWidth = 210
        Me.CommandBarItem51.SuperTip = SuperToolTip34
        Me.XrDesignBarButtonGroup1.Id = 60
        Me.XrDesignBarButtonGroup1.ItemLinks.Add(Me.CommandColorBarItem2)
        Me.XrDesignBarButtonGroup1.ItemLinks.Add(Me.CommandColorBarItem1)
        Me.XrDesignBarButtonGroup1.Name = "XrDesignBarButtonGroup1"
        Me.XrDesignBarButtonGroup2.Id = 61
        Me.XrDesignBarButtonGroup2.ItemLinks.Add(Me.CommandBarItem24)
        Me.XrDesignBarButtonGroup2.ItemLinks.Add(Me.CommandBarItem25)
        Me.XrDesignBarButtonGroup2.ItemLinks.Add(Me.CommandBarItem26)
        Me.XrDesignBarButtonGroup2.Name = "XrDesignBarButtonGroup2"
        Me.XrDesignBarButtonGroup3.Id = 62
        Me.XrDesignBarButtonGroup3.ItemLinks.Add(Me.CommandBarItem27)
        Me.XrDesignBarButtonGroup3.ItemLinks.Add(Me.CommandBarItem28)
        Me.XrDesignBarButtonGroup3.ItemLinks.Add(Me.CommandBarItem29)
        Me.XrDesignBarButtonGroup3.ItemLinks.Add(Me.CommandBarItem30)
        Me.XrDesignBarButtonGroup3.Name = "XrDesignBarButtonGroup3"
        Me.XrDesignBarButtonGroup4.Id = 63
        Me.XrDesignBarButtonGroup4.ItemLinks.Add(Me.CommandBarItem1)
        Me.XrDesignBarButtonGroup4.ItemLinks.Add(Me.CommandBarItem2)
        Me.XrDesignBarButtonGroup4.ItemLinks.Add(Me.CommandBarItem3)
        Me.XrDesignBarButtonGroup4.ItemLinks.Add(Me.CommandBarItem4)
        Me.XrDesignBarButtonGroup4.Name = "XrDesignBarButtonGroup4"
        Me.XrDesignBarButtonGroup5.Id = 64
        Me.XrDesignBarButtonGroup5.ItemLinks.Add(Me.CommandBarItem5)
        Me.XrDesignBarButtonGroup5.ItemLinks.Add(Me.CommandBarItem6)
        Me.XrDesignBarButtonGroup5.ItemLinks.Add(Me.CommandBarItem7)
        Me.XrDesignBarButtonGroup5.Name = "XrDesignBarButtonGroup5"
        Me.XrDesignBarButtonGroup6.Id = 65
        Me.XrDesignBarButtonGroup6.ItemLinks.Add(Me.CommandBarItem9)
        Me.XrDesignBarButtonGroup6.ItemLinks.Add(Me.CommandBarItem8)
        Me.XrDesignBarButtonGroup6.ItemLinks.Add(Me.CommandBarItem10)
        Me.XrDesignBarButtonGroup6.ItemLinks.Add(Me.CommandBarItem11)
        Me.XrDesignBarButtonGroup6.Name = "XrDesignBarButtonGroup6"
        Me.XrDesignBarButtonGroup7.Id = 66
        Me.XrDesignBarButtonGroup7.ItemLinks.Add(Me.CommandBarItem12)
        Me.XrDesignBarButtonGroup7.ItemLinks.Add(Me.CommandBarItem13)
        Me.XrDesignBarButtonGroup7.ItemLinks.Add(Me.CommandBarItem14)
        Me.XrDesignBarButtonGroup7.ItemLinks.Add(Me.CommandBarItem15)
        Me.XrDesignBarButtonGroup7.Name = "XrDesignBarButtonGroup7"
        Me.XrDesignBarButtonGroup8.Id = 67
        Me.XrDesignBarButtonGroup8.ItemLinks.Add(Me.CommandBarItem16)
        Me.XrDesignBarButtonGroup8.ItemLinks.Add(Me.CommandBarItem17)
        Me.XrDesignBarButtonGroup8.ItemLinks.Add(Me.CommandBarItem18)
        Me.XrDesignBarButtonGroup8.ItemLinks.Add(Me.CommandBarItem19)
        Me.XrDesignBarButtonGroup8.Name = "XrDesignBarButtonGroup8"
        Me.XrDesignBarButtonGroup9.Id = 68
        Me.XrDesignBarButtonGroup9.ItemLinks.Add(Me.CommandBarItem20)
        Me.XrDesignBarButtonGroup9.ItemLinks.Add(Me.CommandBarItem21)
        Me.XrDesignBarButtonGroup9.ItemLinks.Add(Me.CommandBarItem22)
        Me.XrDesignBarButtonGroup9.ItemLinks.Add(Me.CommandBarItem23)
        Me.XrDesignBarButtonGroup9.Name = "XrDesignBarButtonGroup9"
        Me.PrintPreviewBarItem1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.PrintPreviewBarItem1.Caption = "Bookmarks"
        Me.PrintPreviewBarItem1.Command = DevExpress.XtraPrinting.PrintingSystemCommand.DocumentMap
        Me.PrintPreviewBarItem1.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem1.Enabled = False
        Me.PrintPreviewBarItem1.Id = 69
        Me.PrintPreviewBarItem1.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_DocumentMap, System.Drawing.Image)
        Me.PrintPreviewBarItem1.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_DocumentMapLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem1.Name = "PrintPreviewBarItem1"
        SuperToolTip35.FixedTooltipWidth = True
        ToolTipTitleItem35.Text = "Document Map"
        ToolTipItem35.LeftIndent = 6
        ToolTipItem35.Text = "Open the Document Map, which allows you to navigate through a structural view o" & _
    "f the document."
        SuperToolTip35.Items.Add(ToolTipTitleItem35)
        SuperToolTip35.Items.Add(ToolTipItem35)
        SuperToolTip35.MaxWidth = 210
        Me.PrintPreviewBarItem1.SuperTip = SuperToolTip35
        Me.PrintPreviewBarItem2.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.PrintPreviewBarItem2.Caption = "Parameters"
        Me.PrintPreviewBarItem2.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Parameters
        Me.PrintPreviewBarItem2.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem2.Enabled = False
        Me.PrintPreviewBarItem2.Id = 70
        Me.PrintPreviewBarItem2.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Parameters, System.Drawing.Image)
        Me.PrintPreviewBarItem2.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ParametersLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem2.Name = "PrintPreviewBarItem2"
        SuperToolTip36.FixedTooltipWidth = True
        ToolTipTitleItem36.Text = "Parameters"
        ToolTipItem36.LeftIndent = 6
        ToolTipItem36.Text = "Open the Parameters pane, which allows you to enter values for report parameters" & _
    "."
        SuperToolTip36.Items.Add(ToolTipTitleItem36)
        SuperToolTip36.Items.Add(ToolTipItem36)
        SuperToolTip36.MaxWidth = 210
        Me.PrintPreviewBarItem2.SuperTip = SuperToolTip36
        Me.PrintPreviewBarItem3.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.PrintPreviewBarItem3.Caption = "Find"
        Me.PrintPreviewBarItem3.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Find
        Me.PrintPreviewBarItem3.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem3.Enabled = False
        Me.PrintPreviewBarItem3.Id = 71
        Me.PrintPreviewBarItem3.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Find, System.Drawing.Image)
        Me.PrintPreviewBarItem3.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_FindLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem3.Name = "PrintPreviewBarItem3"
        SuperToolTip37.FixedTooltipWidth = True
        ToolTipTitleItem37.Text = "Find"
        ToolTipItem37.LeftIndent = 6
        ToolTipItem37.Text = "Show the Find dialog to find text in the document."
        SuperToolTip37.Items.Add(ToolTipTitleItem37)
        SuperToolTip37.Items.Add(ToolTipItem37)
        SuperToolTip37.MaxWidth = 210
        Me.PrintPreviewBarItem3.SuperTip = SuperToolTip37
        Me.PrintPreviewBarItem4.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.PrintPreviewBarItem4.Caption = "Thumbnails"
        Me.PrintPreviewBarItem4.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Thumbnails
        Me.PrintPreviewBarItem4.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem4.Enabled = False
        Me.PrintPreviewBarItem4.Id = 72
        Me.PrintPreviewBarItem4.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Thumbnails, System.Drawing.Image)
        Me.PrintPreviewBarItem4.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ThumbnailsLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem4.Name = "PrintPreviewBarItem4"
        SuperToolTip38.FixedTooltipWidth = True
        ToolTipTitleItem38.Text = "Thumbnails"
        ToolTipItem38.LeftIndent = 6
        ToolTipItem38.Text = "Open the Thumbnails, which allows you to navigate through the document."
        SuperToolTip38.Items.Add(ToolTipTitleItem38)
        SuperToolTip38.Items.Add(ToolTipItem38)
        SuperToolTip38.MaxWidth = 210
        Me.PrintPreviewBarItem4.SuperTip = SuperToolTip38
        Me.PrintPreviewBarItem6.Caption = "Print"
        Me.PrintPreviewBarItem6.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Print
        Me.PrintPreviewBarItem6.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem6.Enabled = False
        Me.PrintPreviewBarItem6.Id = 74
        Me.PrintPreviewBarItem6.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Print, System.Drawing.Image)
        Me.PrintPreviewBarItem6.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PrintLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem6.Name = "PrintPreviewBarItem6"
        SuperToolTip39.FixedTooltipWidth = True
        ToolTipTitleItem39.Text = "Print (Ctrl+P)"
        ToolTipItem39.LeftIndent = 6
        ToolTipItem39.Text = "Select a printer, number of copies and other printing options before printing."
        SuperToolTip39.Items.Add(ToolTipTitleItem39)
        SuperToolTip39.Items.Add(ToolTipItem39)
        SuperToolTip39.MaxWidth = 210
        Me.PrintPreviewBarItem6.SuperTip = SuperToolTip39
        Me.PrintPreviewBarItem7.Caption = "Quick Print"
        Me.PrintPreviewBarItem7.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PrintDirect
        Me.PrintPreviewBarItem7.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem7.Enabled = False
        Me.PrintPreviewBarItem7.Id = 75
        Me.PrintPreviewBarItem7.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PrintDirect, System.Drawing.Image)
        Me.PrintPreviewBarItem7.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PrintDirectLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem7.Name = "PrintPreviewBarItem7"
        SuperToolTip40.FixedTooltipWidth = True
        ToolTipTitleItem40.Text = "Quick Print"
        ToolTipItem40.LeftIndent = 6
        ToolTipItem40.Text = "Send the document directly to the default printer without making changes."
        SuperToolTip40.Items.Add(ToolTipTitleItem40)
        SuperToolTip40.Items.Add(ToolTipItem40)
        SuperToolTip40.MaxWidth = 210
        Me.PrintPreviewBarItem7.SuperTip = SuperToolTip40
        Me.PrintPreviewBarItem8.Caption = "Custom Margins..."
        Me.PrintPreviewBarItem8.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PageSetup
        Me.PrintPreviewBarItem8.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem8.Enabled = False
        Me.PrintPreviewBarItem8.Id = 76
        Me.PrintPreviewBarItem8.Name = "PrintPreviewBarItem8"
        SuperToolTip41.FixedTooltipWidth = True
        ToolTipTitleItem41.Text = "Page Setup"
        ToolTipItem41.LeftIndent = 6
        ToolTipItem41.Text = "Show the Page Setup dialog."
        SuperToolTip41.Items.Add(ToolTipTitleItem41)
        SuperToolTip41.Items.Add(ToolTipItem41)
        SuperToolTip41.MaxWidth = 210
        Me.PrintPreviewBarItem8.SuperTip = SuperToolTip41
        Me.PrintPreviewBarItem10.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.PrintPreviewBarItem10.Caption = "Scale"
        Me.PrintPreviewBarItem10.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Scale
        Me.PrintPreviewBarItem10.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem10.Enabled = False
        Me.PrintPreviewBarItem10.Id = 78
        Me.PrintPreviewBarItem10.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Scale, System.Drawing.Image)
        Me.PrintPreviewBarItem10.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ScaleLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem10.Name = "PrintPreviewBarItem10"
        SuperToolTip42.FixedTooltipWidth = True
        ToolTipTitleItem42.Text = "Scale"
        ToolTipItem42.LeftIndent = 6
        ToolTipItem42.Text = "Stretch or shrink the printed output to a percentage of its actual size."
        SuperToolTip42.Items.Add(ToolTipTitleItem42)
        SuperToolTip42.Items.Add(ToolTipItem42)
        SuperToolTip42.MaxWidth = 210
        Me.PrintPreviewBarItem10.SuperTip = SuperToolTip42
        Me.PrintPreviewBarItem11.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.PrintPreviewBarItem11.Caption = "Pointer"
        Me.PrintPreviewBarItem11.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Pointer
        Me.PrintPreviewBarItem11.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem11.Enabled = False
        Me.PrintPreviewBarItem11.GroupIndex = 1
        Me.PrintPreviewBarItem11.Id = 79
        Me.PrintPreviewBarItem11.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Pointer, System.Drawing.Image)
        Me.PrintPreviewBarItem11.Name = "PrintPreviewBarItem11"
        Me.PrintPreviewBarItem11.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        SuperToolTip43.FixedTooltipWidth = True
        ToolTipTitleItem43.Text = "Mouse Pointer"
        ToolTipItem43.LeftIndent = 6
        ToolTipItem43.Text = "Show the mouse pointer."
        SuperToolTip43.Items.Add(ToolTipTitleItem43)
        SuperToolTip43.Items.Add(ToolTipItem43)
        SuperToolTip43.MaxWidth = 210
        Me.PrintPreviewBarItem11.SuperTip = SuperToolTip43
        Me.PrintPreviewBarItem12.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.PrintPreviewBarItem12.Caption = "Hand Tool"
        Me.PrintPreviewBarItem12.Command = DevExpress.XtraPrinting.PrintingSystemCommand.HandTool
        Me.PrintPreviewBarItem12.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem12.Enabled = False
        Me.PrintPreviewBarItem12.GroupIndex = 1
        Me.PrintPreviewBarItem12.Id = 80
        Me.PrintPreviewBarItem12.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_HandTool, System.Drawing.Image)
        Me.PrintPreviewBarItem12.Name = "PrintPreviewBarItem12"
        Me.PrintPreviewBarItem12.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        SuperToolTip44.FixedTooltipWidth = True
        ToolTipTitleItem44.Text = "Hand Tool"
        ToolTipItem44.LeftIndent = 6
        ToolTipItem44.Text = "Invoke the Hand tool to manually scroll through pages."
        SuperToolTip44.Items.Add(ToolTipTitleItem44)
        SuperToolTip44.Items.Add(ToolTipItem44)
        SuperToolTip44.MaxWidth = 210
        Me.PrintPreviewBarItem12.SuperTip = SuperToolTip44
        Me.PrintPreviewBarItem13.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.PrintPreviewBarItem13.Caption = "Magnifier"
        Me.PrintPreviewBarItem13.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Magnifier
        Me.PrintPreviewBarItem13.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem13.Enabled = False
        Me.PrintPreviewBarItem13.GroupIndex = 1
        Me.PrintPreviewBarItem13.Id = 81
        Me.PrintPreviewBarItem13.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Magnifier, System.Drawing.Image)
        Me.PrintPreviewBarItem13.Name = "PrintPreviewBarItem13"
        Me.PrintPreviewBarItem13.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        SuperToolTip45.FixedTooltipWidth = True
        ToolTipTitleItem45.Text = "Magnifier"
        ToolTipItem45.LeftIndent = 6
        ToolTipItem45.Text = "Invoke the Magnifier tool." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Clicki" & _
    "ng once on a document zooms it so that a single page becomes entirely visible, w" & _
    "hile clicking another time zooms it to 100% of the normal size."
        SuperToolTip45.Items.Add(ToolTipTitleItem45)
        SuperToolTip45.Items.Add(ToolTipItem45)
        SuperToolTip45.MaxWidth = 210
        Me.PrintPreviewBarItem13.SuperTip = SuperToolTip45
        Me.PrintPreviewBarItem14.Caption = "Zoom Out"
        Me.PrintPreviewBarItem14.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ZoomOut
        Me.PrintPreviewBarItem14.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem14.Enabled = False
        Me.PrintPreviewBarItem14.Id = 82
        Me.PrintPreviewBarItem14.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ZoomOut, System.Drawing.Image)
        Me.PrintPreviewBarItem14.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ZoomOutLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem14.Name = "PrintPreviewBarItem14"
        SuperToolTip46.FixedTooltipWidth = True
        ToolTipTitleItem46.Text = "Zoom Out"
        ToolTipItem46.LeftIndent = 6
        ToolTipItem46.Text = "Zoom out to see more of the page at a reduced size."
        SuperToolTip46.Items.Add(ToolTipTitleItem46)
        SuperToolTip46.Items.Add(ToolTipItem46)
        SuperToolTip46.MaxWidth = 210
        Me.PrintPreviewBarItem14.SuperTip = SuperToolTip46
        Me.PrintPreviewBarItem15.Caption = "Zoom In"
        Me.PrintPreviewBarItem15.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ZoomIn
        Me.PrintPreviewBarItem15.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem15.Enabled = False
        Me.PrintPreviewBarItem15.Id = 83
        Me.PrintPreviewBarItem15.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ZoomIn, System.Drawing.Image)
        Me.PrintPreviewBarItem15.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ZoomInLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem15.Name = "PrintPreviewBarItem15"
        SuperToolTip47.FixedTooltipWidth = True
        ToolTipTitleItem47.Text = "Zoom In"
        ToolTipItem47.LeftIndent = 6
        ToolTipItem47.Text = "Zoom in to get a close-up view of the document."
        SuperToolTip47.Items.Add(ToolTipTitleItem47)
        SuperToolTip47.Items.Add(ToolTipItem47)
        SuperToolTip47.MaxWidth = 210
        Me.PrintPreviewBarItem15.SuperTip = SuperToolTip47
        Me.PrintPreviewBarItem16.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.PrintPreviewBarItem16.Caption = "Zoom"
        Me.PrintPreviewBarItem16.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Zoom
        Me.PrintPreviewBarItem16.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem16.Enabled = False
        Me.PrintPreviewBarItem16.Id = 84
        Me.PrintPreviewBarItem16.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Zoom, System.Drawing.Image)
        Me.PrintPreviewBarItem16.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ZoomLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem16.Name = "PrintPreviewBarItem16"
        SuperToolTip48.FixedTooltipWidth = True
        ToolTipTitleItem48.Text = "Zoom"
        ToolTipItem48.LeftIndent = 6
        ToolTipItem48.Text = "Change the zoom level of the document preview."
        SuperToolTip48.Items.Add(ToolTipTitleItem48)
        SuperToolTip48.Items.Add(ToolTipItem48)
        SuperToolTip48.MaxWidth = 210
        Me.PrintPreviewBarItem16.SuperTip = SuperToolTip48
        Me.PrintPreviewBarItem17.Caption = "First Page"
        Me.PrintPreviewBarItem17.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ShowFirstPage
        Me.PrintPreviewBarItem17.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem17.Enabled = False
        Me.PrintPreviewBarItem17.Id = 85
        Me.PrintPreviewBarItem17.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ShowFirstPage, System.Drawing.Image)
        Me.PrintPreviewBarItem17.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ShowFirstPageLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem17.Name = "PrintPreviewBarItem17"
        SuperToolTip49.FixedTooltipWidth = True
        ToolTipTitleItem49.Text = "First Page (Ctrl+Home)"
        ToolTipItem49.LeftIndent = 6
        ToolTipItem49.Text = "Navigate to the first page of the document."
        SuperToolTip49.Items.Add(ToolTipTitleItem49)
        SuperToolTip49.Items.Add(ToolTipItem49)
        SuperToolTip49.MaxWidth = 210
        Me.PrintPreviewBarItem17.SuperTip = SuperToolTip49
        Me.PrintPreviewBarItem18.Caption = "Previous Page"
        Me.PrintPreviewBarItem18.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ShowPrevPage
        Me.PrintPreviewBarItem18.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem18.Enabled = False
        Me.PrintPreviewBarItem18.Id = 86
        Me.PrintPreviewBarItem18.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ShowPrevPage, System.Drawing.Image)
        Me.PrintPreviewBarItem18.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ShowPrevPageLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem18.Name = "PrintPreviewBarItem18"
        SuperToolTip50.FixedTooltipWidth = True
        ToolTipTitleItem50.Text = "Previous Page (PageUp)"
        ToolTipItem50.LeftIndent = 6
        ToolTipItem50.Text = "Navigate to the previous page of the document."
        SuperToolTip50.Items.Add(ToolTipTitleItem50)
        SuperToolTip50.Items.Add(ToolTipItem50)
        SuperToolTip50.MaxWidth = 210
        Me.PrintPreviewBarItem18.SuperTip = SuperToolTip50
        Me.PrintPreviewBarItem19.Caption = "Next  Page "
        Me.PrintPreviewBarItem19.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ShowNextPage
        Me.PrintPreviewBarItem19.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem19.Enabled = False
        Me.PrintPreviewBarItem19.Id = 87
        Me.PrintPreviewBarItem19.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ShowNextPage, System.Drawing.Image)
        Me.PrintPreviewBarItem19.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ShowNextPageLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem19.Name = "PrintPreviewBarItem19"
        SuperToolTip51.FixedTooltipWidth = True
        ToolTipTitleItem51.Text = "Next Page (PageDown)"
        ToolTipItem51.LeftIndent = 6
        ToolTipItem51.Text = "Navigate to the next page of the document."
        SuperToolTip51.Items.Add(ToolTipTitleItem51)
        SuperToolTip51.Items.Add(ToolTipItem51)
        SuperToolTip51.MaxWidth = 210
        Me.PrintPreviewBarItem19.SuperTip = SuperToolTip51
        Me.PrintPreviewBarItem20.Caption = "Last  Page "
        Me.PrintPreviewBarItem20.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ShowLastPage
        Me.PrintPreviewBarItem20.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem20.Enabled = False
        Me.PrintPreviewBarItem20.Id = 88
        Me.PrintPreviewBarItem20.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ShowLastPage, System.Drawing.Image)
        Me.PrintPreviewBarItem20.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ShowLastPageLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem20.Name = "PrintPreviewBarItem20"
        SuperToolTip52.FixedTooltipWidth = True
        ToolTipTitleItem52.Text = "Last Page (Ctrl+End)"
        ToolTipItem52.LeftIndent = 6
        ToolTipItem52.Text = "Navigate to the last page of the document."
        SuperToolTip52.Items.Add(ToolTipTitleItem52)
        SuperToolTip52.Items.Add(ToolTipItem52)
        SuperToolTip52.MaxWidth = 210
        Me.PrintPreviewBarItem20.SuperTip = SuperToolTip52
        Me.PrintPreviewBarItem21.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.PrintPreviewBarItem21.Caption = "Many Pages"
        Me.PrintPreviewBarItem21.Command = DevExpress.XtraPrinting.PrintingSystemCommand.MultiplePages
        Me.PrintPreviewBarItem21.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem21.Enabled = False
        Me.PrintPreviewBarItem21.Id = 89
        Me.PrintPreviewBarItem21.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_MultiplePages, System.Drawing.Image)
        Me.PrintPreviewBarItem21.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_MultiplePagesLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem21.Name = "PrintPreviewBarItem21"
        SuperToolTip53.FixedTooltipWidth = True
        ToolTipTitleItem53.Text = "View Many Pages"
        ToolTipItem53.LeftIndent = 6
        ToolTipItem53.Text = "Choose the page layout to arrange the document pages in preview."
        SuperToolTip53.Items.Add(ToolTipTitleItem53)
        SuperToolTip53.Items.Add(ToolTipItem53)
        SuperToolTip53.MaxWidth = 210
        Me.PrintPreviewBarItem21.SuperTip = SuperToolTip53
        Me.PrintPreviewBarItem22.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.PrintPreviewBarItem22.Caption = "Page Color"
        Me.PrintPreviewBarItem22.Command = DevExpress.XtraPrinting.PrintingSystemCommand.FillBackground
        Me.PrintPreviewBarItem22.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem22.Enabled = False
        Me.PrintPreviewBarItem22.Id = 90
        Me.PrintPreviewBarItem22.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_FillBackground, System.Drawing.Image)
        Me.PrintPreviewBarItem22.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_FillBackgroundLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem22.Name = "PrintPreviewBarItem22"
        SuperToolTip54.FixedTooltipWidth = True
        ToolTipTitleItem54.Text = "Background Color"
        ToolTipItem54.LeftIndent = 6
        ToolTipItem54.Text = "Choose a colour for the background of the document pages."
        SuperToolTip54.Items.Add(ToolTipTitleItem54)
        SuperToolTip54.Items.Add(ToolTipItem54)
        SuperToolTip54.MaxWidth = 210
        Me.PrintPreviewBarItem22.SuperTip = SuperToolTip54
        Me.PrintPreviewBarItem23.Caption = "Watermark"
        Me.PrintPreviewBarItem23.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Watermark
        Me.PrintPreviewBarItem23.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem23.Enabled = False
        Me.PrintPreviewBarItem23.Id = 91
        Me.PrintPreviewBarItem23.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Watermark, System.Drawing.Image)
        Me.PrintPreviewBarItem23.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_WatermarkLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem23.Name = "PrintPreviewBarItem23"
        SuperToolTip55.FixedTooltipWidth = True
        ToolTipTitleItem55.Text = "Watermark"
        ToolTipItem55.LeftIndent = 6
        ToolTipItem55.Text = "Insert ghosted text or image behind the content of a page." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is" & _
    " often used to indicate that a document is to be treated specially."
        SuperToolTip55.Items.Add(ToolTipTitleItem55)
        SuperToolTip55.Items.Add(ToolTipItem55)
        SuperToolTip55.MaxWidth = 210
        Me.PrintPreviewBarItem23.SuperTip = SuperToolTip55
        Me.PrintPreviewBarItem24.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.PrintPreviewBarItem24.Caption = "Export To"
        Me.PrintPreviewBarItem24.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportFile
        Me.PrintPreviewBarItem24.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem24.Enabled = False
        Me.PrintPreviewBarItem24.Id = 92
        Me.PrintPreviewBarItem24.Name = "PrintPreviewBarItem24"
        SuperToolTip56.FixedTooltipWidth = True
        ToolTipTitleItem56.Text = "Export To..."
        ToolTipItem56.LeftIndent = 6
        ToolTipItem56.Text = "Export the current document in one of the available formats, and save it to the " & _
    "file on a disk."
        SuperToolTip56.Items.Add(ToolTipTitleItem56)
        SuperToolTip56.Items.Add(ToolTipItem56)
        SuperToolTip56.MaxWidth = 210
        Me.PrintPreviewBarItem24.SuperTip = SuperToolTip56
        Me.PrintPreviewBarItem25.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.PrintPreviewBarItem25.Caption = "E-Mail As"
        Me.PrintPreviewBarItem25.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendFile
        Me.PrintPreviewBarItem25.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem25.Enabled = False
        Me.PrintPreviewBarItem25.Id = 93
        Me.PrintPreviewBarItem25.Name = "PrintPreviewBarItem25"
        SuperToolTip57.FixedTooltipWidth = True
        ToolTipTitleItem57.Text = "E-Mail As..."
        ToolTipItem57.LeftIndent = 6
        ToolTipItem57.Text = "Export the current document in one of the available formats, and attach it to th" & _
    "e e-mail."
        SuperToolTip57.Items.Add(ToolTipTitleItem57)
        SuperToolTip57.Items.Add(ToolTipItem57)
        SuperToolTip57.MaxWidth = 210
        Me.PrintPreviewBarItem25.SuperTip = SuperToolTip57
        Me.PrintPreviewBarItem26.Caption = "Close"
        Me.PrintPreviewBarItem26.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ClosePreview
        Me.PrintPreviewBarItem26.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem26.Enabled = False
        Me.PrintPreviewBarItem26.Id = 94
        Me.PrintPreviewBarItem26.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ClosePreview, System.Drawing.Image)
        Me.PrintPreviewBarItem26.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ClosePreviewLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem26.Name = "PrintPreviewBarItem26"
        SuperToolTip58.FixedTooltipWidth = True
        ToolTipTitleItem58.Text = "Close Print Preview"
        ToolTipItem58.LeftIndent = 6
        ToolTipItem58.Text = "Close Print Preview of the document."
        SuperToolTip58.Items.Add(ToolTipTitleItem58)
        SuperToolTip58.Items.Add(ToolTipItem58)
        SuperToolTip58.MaxWidth = 210
        Me.PrintPreviewBarItem26.SuperTip = SuperToolTip58
        Me.PrintPreviewBarItem27.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.PrintPreviewBarItem27.Caption = "Orientation"
        Me.PrintPreviewBarItem27.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PageOrientation
        Me.PrintPreviewBarItem27.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem27.Enabled = False
        Me.PrintPreviewBarItem27.Id = 95
        Me.PrintPreviewBarItem27.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PageOrientation, System.Drawing.Image)
        Me.PrintPreviewBarItem27.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PageOrientationLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem27.Name = "PrintPreviewBarItem27"
        SuperToolTip59.FixedTooltipWidth = True
        ToolTipTitleItem59.Text = "Page Orientation"
        ToolTipItem59.LeftIndent = 6
        ToolTipItem59.Text = "Switch the pages between portrait and landscape layouts."
        SuperToolTip59.Items.Add(ToolTipTitleItem59)
        SuperToolTip59.Items.Add(ToolTipItem59)
        SuperToolTip59.MaxWidth = 210
        Me.PrintPreviewBarItem27.SuperTip = SuperToolTip59
        Me.PrintPreviewBarItem28.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.PrintPreviewBarItem28.Caption = "Size"
        Me.PrintPreviewBarItem28.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PaperSize
        Me.PrintPreviewBarItem28.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem28.Enabled = False
        Me.PrintPreviewBarItem28.Id = 96
        Me.PrintPreviewBarItem28.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PaperSize, System.Drawing.Image)
        Me.PrintPreviewBarItem28.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PaperSizeLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem28.Name = "PrintPreviewBarItem28"
        SuperToolTip60.FixedTooltipWidth = True
        ToolTipTitleItem60.Text = "Page Size"
        ToolTipItem60.LeftIndent = 6
        ToolTipItem60.Text = "Choose the paper size of the document."
        SuperToolTip60.Items.Add(ToolTipTitleItem60)
        SuperToolTip60.Items.Add(ToolTipItem60)
        SuperToolTip60.MaxWidth = 210
        Me.PrintPreviewBarItem28.SuperTip = SuperToolTip60
        Me.PrintPreviewBarItem29.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.PrintPreviewBarItem29.Caption = "Margins"
        Me.PrintPreviewBarItem29.Command = DevExpress.XtraPrinting.PrintingSystemCommand.PageMargins
        Me.PrintPreviewBarItem29.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem29.Enabled = False
        Me.PrintPreviewBarItem29.Id = 97
        Me.PrintPreviewBarItem29.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PageMargins, System.Drawing.Image)
        Me.PrintPreviewBarItem29.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PageMarginsLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem29.Name = "PrintPreviewBarItem29"
        SuperToolTip61.FixedTooltipWidth = True
        ToolTipTitleItem61.Text = "Page Margins"
        ToolTipItem61.LeftIndent = 6
        ToolTipItem61.Text = "Select the margin sizes for the entire document." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To apply specific" & _
    " margin sizes to the document, click Custom Margins."
        SuperToolTip61.Items.Add(ToolTipTitleItem61)
        SuperToolTip61.Items.Add(ToolTipItem61)
        SuperToolTip61.MaxWidth = 210
        Me.PrintPreviewBarItem29.SuperTip = SuperToolTip61
        Me.PrintPreviewBarItem30.Caption = "PDF File"
        Me.PrintPreviewBarItem30.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendPdf
        Me.PrintPreviewBarItem30.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem30.Description = "Adobe Portable Document Format"
        Me.PrintPreviewBarItem30.Enabled = False
        Me.PrintPreviewBarItem30.Id = 98
        Me.PrintPreviewBarItem30.ImageOptions.Image = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendPdf, System.Drawing.Image)
        Me.PrintPreviewBarItem30.ImageOptions.LargeImage = CType(DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendPdfLarge, System.Drawing.Image)
        Me.PrintPreviewBarItem30.Name = "PrintPreviewBarItem30"
        SuperToolTip62.FixedTooltipWidth = True
        ToolTipTitleItem62.Text = "E-Mail As PDF"
        ToolTipItem62.LeftIndent = 6
        ToolTipItem62.Text = "Export the document to PDF and attach it to the e-mail."
        SuperToolTip62.Items.Add(ToolTipTitleItem62)
        SuperToolTip62.Items.Add(ToolTipItem62)
        SuperToolTip62.MaxWidth = 210
        Me.PrintPreviewBarItem30.SuperTip = SuperToolTip62
        Me.PrintPreviewBarItem31.Caption = "Text File"
        Me.PrintPreviewBarItem31.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendTxt
        Me.PrintPreviewBarItem31.ContextSpecifier = Me.XrDesignRibbonController1
        Me.PrintPreviewBarItem31.Description = "Plain Text"
        Me.PrintPreviewBarItem31.Enabled = False
        Me.PrintPreviewBarItem31.Id = 99
    End Sub

End Class
