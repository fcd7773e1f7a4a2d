Partial Class ReportDesigner
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportDesigner))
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
        Dim SuperToolTip63 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem63 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem63 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip64 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem64 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem64 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip65 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem65 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem65 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip66 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem66 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem66 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip67 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem67 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem67 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip68 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem68 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem68 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip69 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem69 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem69 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        PrintPreviewBarItem31.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendTxt
        PrintPreviewBarItem31.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendTxtLarge
        PrintPreviewBarItem31.Name = "PrintPreviewBarItem31"
        SuperToolTip51.FixedTooltipWidth = True
        ToolTipTitleItem51.Text = "E-Mail As Text"
        ToolTipItem51.LeftIndent = 6
        ToolTipItem51.Text = "Export the document to Text and attach it to the e-mail."
        SuperToolTip51.Items.Add(ToolTipTitleItem51)
        SuperToolTip51.Items.Add(ToolTipItem51)
        SuperToolTip51.MaxWidth = 210
        PrintPreviewBarItem31.SuperTip = SuperToolTip51
        PrintPreviewBarItem32.Caption = "CSV File"
        PrintPreviewBarItem32.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendCsv
        PrintPreviewBarItem32.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem32.Description = "Comma-Separated Values Text"
        PrintPreviewBarItem32.Enabled = False
        PrintPreviewBarItem32.Id = 100
        PrintPreviewBarItem32.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendCsv
        PrintPreviewBarItem32.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendCsvLarge
        PrintPreviewBarItem32.Name = "PrintPreviewBarItem32"
        SuperToolTip52.FixedTooltipWidth = True
        ToolTipTitleItem52.Text = "E-Mail As CSV"
        ToolTipItem52.LeftIndent = 6
        ToolTipItem52.Text = "Export the document to CSV and attach it to the e-mail."
        SuperToolTip52.Items.Add(ToolTipTitleItem52)
        SuperToolTip52.Items.Add(ToolTipItem52)
        SuperToolTip52.MaxWidth = 210
        PrintPreviewBarItem32.SuperTip = SuperToolTip52
        PrintPreviewBarItem33.Caption = "MHT File"
        PrintPreviewBarItem33.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendMht
        PrintPreviewBarItem33.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem33.Description = "Single File Web Page"
        PrintPreviewBarItem33.Enabled = False
        PrintPreviewBarItem33.Id = 101
        PrintPreviewBarItem33.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendMht
        PrintPreviewBarItem33.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendMhtLarge
        PrintPreviewBarItem33.Name = "PrintPreviewBarItem33"
        SuperToolTip53.FixedTooltipWidth = True
        ToolTipTitleItem53.Text = "E-Mail As MHT"
        ToolTipItem53.LeftIndent = 6
        ToolTipItem53.Text = "Export the document to MHT and attach it to the e-mail."
        SuperToolTip53.Items.Add(ToolTipTitleItem53)
        SuperToolTip53.Items.Add(ToolTipItem53)
        SuperToolTip53.MaxWidth = 210
        PrintPreviewBarItem33.SuperTip = SuperToolTip53
        PrintPreviewBarItem34.Caption = "XLS File"
        PrintPreviewBarItem34.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendXls
        PrintPreviewBarItem34.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem34.Description = "Microsoft Excel 2000-2003 Workbook"
        PrintPreviewBarItem34.Enabled = False
        PrintPreviewBarItem34.Id = 102
        PrintPreviewBarItem34.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendXls
        PrintPreviewBarItem34.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendXlsLarge
        PrintPreviewBarItem34.Name = "PrintPreviewBarItem34"
        SuperToolTip54.FixedTooltipWidth = True
        ToolTipTitleItem54.Text = "E-Mail As XLS"
        ToolTipItem54.LeftIndent = 6
        ToolTipItem54.Text = "Export the document to XLS and attach it to the e-mail."
        SuperToolTip54.Items.Add(ToolTipTitleItem54)
        SuperToolTip54.Items.Add(ToolTipItem54)
        SuperToolTip54.MaxWidth = 210
        PrintPreviewBarItem34.SuperTip = SuperToolTip54
        PrintPreviewBarItem35.Caption = "XLSX File"
        PrintPreviewBarItem35.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendXlsx
        PrintPreviewBarItem35.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem35.Description = "Microsoft Excel 2007 Workbook"
        PrintPreviewBarItem35.Enabled = False
        PrintPreviewBarItem35.Id = 103
        PrintPreviewBarItem35.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendXlsx
        PrintPreviewBarItem35.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendXlsxLarge
        PrintPreviewBarItem35.Name = "PrintPreviewBarItem35"
        SuperToolTip55.FixedTooltipWidth = True
        ToolTipTitleItem55.Text = "E-Mail As XLSX"
        ToolTipItem55.LeftIndent = 6
        ToolTipItem55.Text = "Export the document to XLSX and attach it to the e-mail."
        SuperToolTip55.Items.Add(ToolTipTitleItem55)
        SuperToolTip55.Items.Add(ToolTipItem55)
        SuperToolTip55.MaxWidth = 210
        PrintPreviewBarItem35.SuperTip = SuperToolTip55
        PrintPreviewBarItem36.Caption = "RTF File"
        PrintPreviewBarItem36.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendRtf
        PrintPreviewBarItem36.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem36.Description = "Rich Text Format"
        PrintPreviewBarItem36.Enabled = False
        PrintPreviewBarItem36.Id = 104
        PrintPreviewBarItem36.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendRtf
        PrintPreviewBarItem36.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendRtfLarge
        PrintPreviewBarItem36.Name = "PrintPreviewBarItem36"
        SuperToolTip56.FixedTooltipWidth = True
        ToolTipTitleItem56.Text = "E-Mail As RTF"
        ToolTipItem56.LeftIndent = 6
        ToolTipItem56.Text = "Export the document to RTF and attach it to the e-mail."
        SuperToolTip56.Items.Add(ToolTipTitleItem56)
        SuperToolTip56.Items.Add(ToolTipItem56)
        SuperToolTip56.MaxWidth = 210
        PrintPreviewBarItem36.SuperTip = SuperToolTip56
        PrintPreviewBarItem37.Caption = "Image File"
        PrintPreviewBarItem37.Command = DevExpress.XtraPrinting.PrintingSystemCommand.SendGraphic
        PrintPreviewBarItem37.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem37.Description = "BMP, GIF, JPEG, PNG, TIFF, EMF, WMF"
        PrintPreviewBarItem37.Enabled = False
        PrintPreviewBarItem37.Id = 105
        PrintPreviewBarItem37.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendGraphic
        PrintPreviewBarItem37.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SendGraphicLarge
        PrintPreviewBarItem37.Name = "PrintPreviewBarItem37"
        SuperToolTip57.FixedTooltipWidth = True
        ToolTipTitleItem57.Text = "E-Mail As Image"
        ToolTipItem57.LeftIndent = 6
        ToolTipItem57.Text = "Export the document to Image and attach it to the e-mail."
        SuperToolTip57.Items.Add(ToolTipTitleItem57)
        SuperToolTip57.Items.Add(ToolTipItem57)
        SuperToolTip57.MaxWidth = 210
        PrintPreviewBarItem37.SuperTip = SuperToolTip57
        PrintPreviewBarItem38.Caption = "PDF File"
        PrintPreviewBarItem38.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportPdf
        PrintPreviewBarItem38.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem38.Description = "Adobe Portable Document Format"
        PrintPreviewBarItem38.Enabled = False
        PrintPreviewBarItem38.Id = 106
        PrintPreviewBarItem38.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportPdf
        PrintPreviewBarItem38.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportPdfLarge
        PrintPreviewBarItem38.Name = "PrintPreviewBarItem38"
        SuperToolTip58.FixedTooltipWidth = True
        ToolTipTitleItem58.Text = "Export to PDF"
        ToolTipItem58.LeftIndent = 6
        ToolTipItem58.Text = "Export the document to PDF and save it to the file on a disk."
        SuperToolTip58.Items.Add(ToolTipTitleItem58)
        SuperToolTip58.Items.Add(ToolTipItem58)
        SuperToolTip58.MaxWidth = 210
        PrintPreviewBarItem38.SuperTip = SuperToolTip58
        PrintPreviewBarItem39.Caption = "HTML File"
        PrintPreviewBarItem39.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportHtm
        PrintPreviewBarItem39.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem39.Description = "Web Page"
        PrintPreviewBarItem39.Enabled = False
        PrintPreviewBarItem39.Id = 107
        PrintPreviewBarItem39.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportHtm
        PrintPreviewBarItem39.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportHtmLarge
        PrintPreviewBarItem39.Name = "PrintPreviewBarItem39"
        SuperToolTip59.FixedTooltipWidth = True
        ToolTipTitleItem59.Text = "Export to HTML"
        ToolTipItem59.LeftIndent = 6
        ToolTipItem59.Text = "Export the document to HTML and save it to the file on a disk."
        SuperToolTip59.Items.Add(ToolTipTitleItem59)
        SuperToolTip59.Items.Add(ToolTipItem59)
        SuperToolTip59.MaxWidth = 210
        PrintPreviewBarItem39.SuperTip = SuperToolTip59
        PrintPreviewBarItem40.Caption = "Text File"
        PrintPreviewBarItem40.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportTxt
        PrintPreviewBarItem40.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem40.Description = "Plain Text"
        PrintPreviewBarItem40.Enabled = False
        PrintPreviewBarItem40.Id = 108
        PrintPreviewBarItem40.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportTxt
        PrintPreviewBarItem40.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportTxtLarge
        PrintPreviewBarItem40.Name = "PrintPreviewBarItem40"
        SuperToolTip60.FixedTooltipWidth = True
        ToolTipTitleItem60.Text = "Export to Text"
        ToolTipItem60.LeftIndent = 6
        ToolTipItem60.Text = "Export the document to Text and save it to the file on a disk."
        SuperToolTip60.Items.Add(ToolTipTitleItem60)
        SuperToolTip60.Items.Add(ToolTipItem60)
        SuperToolTip60.MaxWidth = 210
        PrintPreviewBarItem40.SuperTip = SuperToolTip60
        PrintPreviewBarItem41.Caption = "CSV File"
        PrintPreviewBarItem41.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportCsv
        PrintPreviewBarItem41.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem41.Description = "Comma-Separated Values Text"
        PrintPreviewBarItem41.Enabled = False
        PrintPreviewBarItem41.Id = 109
        PrintPreviewBarItem41.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportCsv
        PrintPreviewBarItem41.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportCsvLarge
        PrintPreviewBarItem41.Name = "PrintPreviewBarItem41"
        SuperToolTip61.FixedTooltipWidth = True
        ToolTipTitleItem61.Text = "Export to CSV"
        ToolTipItem61.LeftIndent = 6
        ToolTipItem61.Text = "Export the document to CSV and save it to the file on a disk."
        SuperToolTip61.Items.Add(ToolTipTitleItem61)
        SuperToolTip61.Items.Add(ToolTipItem61)
        SuperToolTip61.MaxWidth = 210
        PrintPreviewBarItem41.SuperTip = SuperToolTip61
        PrintPreviewBarItem42.Caption = "MHT File"
        PrintPreviewBarItem42.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportMht
        PrintPreviewBarItem42.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem42.Description = "Single File Web Page"
        PrintPreviewBarItem42.Enabled = False
        PrintPreviewBarItem42.Id = 110
        PrintPreviewBarItem42.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportMht
        PrintPreviewBarItem42.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportMhtLarge
        PrintPreviewBarItem42.Name = "PrintPreviewBarItem42"
        SuperToolTip62.FixedTooltipWidth = True
        ToolTipTitleItem62.Text = "Export to MHT"
        ToolTipItem62.LeftIndent = 6
        ToolTipItem62.Text = "Export the document to MHT and save it to the file on a disk."
        SuperToolTip62.Items.Add(ToolTipTitleItem62)
        SuperToolTip62.Items.Add(ToolTipItem62)
        SuperToolTip62.MaxWidth = 210
        PrintPreviewBarItem42.SuperTip = SuperToolTip62
        PrintPreviewBarItem43.Caption = "XLS File"
        PrintPreviewBarItem43.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportXls
        PrintPreviewBarItem43.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem43.Description = "Microsoft Excel 2000-2003 Workbook"
        PrintPreviewBarItem43.Enabled = False
        PrintPreviewBarItem43.Id = 111
        PrintPreviewBarItem43.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportXls
        PrintPreviewBarItem43.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportXlsLarge
        PrintPreviewBarItem43.Name = "PrintPreviewBarItem43"
        SuperToolTip63.FixedTooltipWidth = True
        ToolTipTitleItem63.Text = "Export to XLS"
        ToolTipItem63.LeftIndent = 6
        ToolTipItem63.Text = "Export the document to XLS and save it to the file on a disk."
        SuperToolTip63.Items.Add(ToolTipTitleItem63)
        SuperToolTip63.Items.Add(ToolTipItem63)
        SuperToolTip63.MaxWidth = 210
        PrintPreviewBarItem43.SuperTip = SuperToolTip63
        PrintPreviewBarItem44.Caption = "XLSX File"
        PrintPreviewBarItem44.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportXlsx
        PrintPreviewBarItem44.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem44.Description = "Microsoft Excel 2007 Workbook"
        PrintPreviewBarItem44.Enabled = False
        PrintPreviewBarItem44.Id = 112
        PrintPreviewBarItem44.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportXlsx
        PrintPreviewBarItem44.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportXlsxLarge
        PrintPreviewBarItem44.Name = "PrintPreviewBarItem44"
        SuperToolTip64.FixedTooltipWidth = True
        ToolTipTitleItem64.Text = "Export to XLSX"
        ToolTipItem64.LeftIndent = 6
        ToolTipItem64.Text = "Export the document to XLSX and save it to the file on a disk."
        SuperToolTip64.Items.Add(ToolTipTitleItem64)
        SuperToolTip64.Items.Add(ToolTipItem64)
        SuperToolTip64.MaxWidth = 210
        PrintPreviewBarItem44.SuperTip = SuperToolTip64
        PrintPreviewBarItem45.Caption = "RTF File"
        PrintPreviewBarItem45.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportRtf
        PrintPreviewBarItem45.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem45.Description = "Rich Text Format"
        PrintPreviewBarItem45.Enabled = False
        PrintPreviewBarItem45.Id = 113
        PrintPreviewBarItem45.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportRtf
        PrintPreviewBarItem45.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportRtfLarge
        PrintPreviewBarItem45.Name = "PrintPreviewBarItem45"
        SuperToolTip65.FixedTooltipWidth = True
        ToolTipTitleItem65.Text = "Export to RTF"
        ToolTipItem65.LeftIndent = 6
        ToolTipItem65.Text = "Export the document to RTF and save it to the file on a disk."
        SuperToolTip65.Items.Add(ToolTipTitleItem65)
        SuperToolTip65.Items.Add(ToolTipItem65)
        SuperToolTip65.MaxWidth = 210
        PrintPreviewBarItem45.SuperTip = SuperToolTip65
        PrintPreviewBarItem46.Caption = "Image File"
        PrintPreviewBarItem46.Command = DevExpress.XtraPrinting.PrintingSystemCommand.ExportGraphic
        PrintPreviewBarItem46.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem46.Description = "BMP, GIF, JPEG, PNG, TIFF, EMF, WMF"
        PrintPreviewBarItem46.Enabled = False
        PrintPreviewBarItem46.Id = 114
        PrintPreviewBarItem46.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportGraphic
        PrintPreviewBarItem46.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportGraphicLarge
        PrintPreviewBarItem46.Name = "PrintPreviewBarItem46"
        SuperToolTip66.FixedTooltipWidth = True
        ToolTipTitleItem66.Text = "Export to Image"
        ToolTipItem66.LeftIndent = 6
        ToolTipItem66.Text = "Export the document to Image and save it to the file on a disk."
        SuperToolTip66.Items.Add(ToolTipTitleItem66)
        SuperToolTip66.Items.Add(ToolTipItem66)
        SuperToolTip66.MaxWidth = 210
        PrintPreviewBarItem46.SuperTip = SuperToolTip66
        PrintPreviewBarItem47.Caption = "Open"
        PrintPreviewBarItem47.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Open
        PrintPreviewBarItem47.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem47.Enabled = False
        PrintPreviewBarItem47.Id = 115
        PrintPreviewBarItem47.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Open
        PrintPreviewBarItem47.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_OpenLarge
        PrintPreviewBarItem47.Name = "PrintPreviewBarItem47"
        SuperToolTip67.FixedTooltipWidth = True
        ToolTipTitleItem67.Text = "Open (Ctrl + O)"
        ToolTipItem67.LeftIndent = 6
        ToolTipItem67.Text = "Open a document."
        SuperToolTip67.Items.Add(ToolTipTitleItem67)
        SuperToolTip67.Items.Add(ToolTipItem67)
        SuperToolTip67.MaxWidth = 210
        PrintPreviewBarItem47.SuperTip = SuperToolTip67
        PrintPreviewBarItem48.Caption = "Save"
        PrintPreviewBarItem48.Command = DevExpress.XtraPrinting.PrintingSystemCommand.Save
        PrintPreviewBarItem48.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem48.Enabled = False
        PrintPreviewBarItem48.Id = 116
        PrintPreviewBarItem48.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Save
        PrintPreviewBarItem48.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_SaveLarge
        PrintPreviewBarItem48.Name = "PrintPreviewBarItem48"
        SuperToolTip68.FixedTooltipWidth = True
        ToolTipTitleItem68.Text = "Save (Ctrl + S)"
        ToolTipItem68.LeftIndent = 6
        ToolTipItem68.Text = "Save the document."
        SuperToolTip68.Items.Add(ToolTipTitleItem68)
        SuperToolTip68.Items.Add(ToolTipItem68)
        SuperToolTip68.MaxWidth = 210
        PrintPreviewBarItem48.SuperTip = SuperToolTip68
        PrintPreviewStaticItem1.Caption = "Nothing"
        PrintPreviewStaticItem1.Id = 117
        PrintPreviewStaticItem1.LeftIndent = 1
        PrintPreviewStaticItem1.Name = "PrintPreviewStaticItem1"
        PrintPreviewStaticItem1.RightIndent = 1
        PrintPreviewStaticItem1.Type = "PageOfPages"
        BarStaticItem1.Id = 118
        BarStaticItem1.Name = "BarStaticItem1"
        BarStaticItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInRuntime
        ProgressBarEditItem1.ContextSpecifier = Me.XrDesignRibbonController1
        ProgressBarEditItem1.Edit = Me.RepositoryItemProgressBar1
        ProgressBarEditItem1.EditHeight = 12
        ProgressBarEditItem1.EditWidth = 150
        ProgressBarEditItem1.Id = 119
        ProgressBarEditItem1.Name = "ProgressBarEditItem1"
        ProgressBarEditItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.RepositoryItemProgressBar1.Name = "RepositoryItemProgressBar1"
        PrintPreviewBarItem49.Caption = "Stop"
        PrintPreviewBarItem49.Command = DevExpress.XtraPrinting.PrintingSystemCommand.StopBuilding
        PrintPreviewBarItem49.ContextSpecifier = Me.XrDesignRibbonController1
        PrintPreviewBarItem49.Enabled = False
        PrintPreviewBarItem49.Hint = "Stop"
        PrintPreviewBarItem49.Id = 120
        PrintPreviewBarItem49.Name = "PrintPreviewBarItem49"
        PrintPreviewBarItem49.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        BarButtonItem1.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        BarButtonItem1.Enabled = False
        BarButtonItem1.Id = 121
        BarButtonItem1.Name = "BarButtonItem1"
        BarButtonItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInRuntime
        PrintPreviewStaticItem2.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        PrintPreviewStaticItem2.AutoSize = DevExpress.XtraBars.BarStaticItemSize.None
        PrintPreviewStaticItem2.Caption = "100%"
        PrintPreviewStaticItem2.Id = 122
        PrintPreviewStaticItem2.Name = "PrintPreviewStaticItem2"
        PrintPreviewStaticItem2.Type = "ZoomFactorText"
        ZoomTrackBarEditItem1.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        ZoomTrackBarEditItem1.ContextSpecifier = Me.XrDesignRibbonController1
        ZoomTrackBarEditItem1.Edit = Me.RepositoryItemZoomTrackBar1
        ZoomTrackBarEditItem1.EditWidth = 140
        ZoomTrackBarEditItem1.Enabled = False
        ZoomTrackBarEditItem1.Id = 123
        ZoomTrackBarEditItem1.Name = "ZoomTrackBarEditItem1"
        ZoomTrackBarEditItem1.Range = New Integer() {10, 500}
        Me.RepositoryItemZoomTrackBar1.Alignment = DevExpress.Utils.VertAlignment.Center
        Me.RepositoryItemZoomTrackBar1.AllowFocused = False
        Me.RepositoryItemZoomTrackBar1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemZoomTrackBar1.Maximum = 180
        Me.RepositoryItemZoomTrackBar1.Middle = 90
        Me.RepositoryItemZoomTrackBar1.Name = "RepositoryItemZoomTrackBar1"
        btnRestoreDefaults.Caption = "Restore Defaults"
        btnRestoreDefaults.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        btnRestoreDefaults.Id = 129
        btnRestoreDefaults.ImageOptions.Image = CType(Resources.GetObject("btnRestoreDefaults.ImageOptions.Image"), System.Drawing.Image)
        btnRestoreDefaults.ImageOptions.LargeImage = CType(Resources.GetObject("btnRestoreDefaults.ImageOptions.LargeImage"), System.Drawing.Image)
        btnRestoreDefaults.Name = "btnRestoreDefaults"
        btnCopy.Caption = "Copy Layout"
        btnCopy.Id = 58
        btnCopy.ImageOptions.Image = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_NewReportWizard
        btnCopy.ImageOptions.LargeImage = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_NewReportWizardLarge
        btnCopy.Name = "btnCopy"
        btnImportReport.Caption = "Import Report"
        btnImportReport.Id = 67
        btnImportReport.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Customize
        btnImportReport.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_CustomizeLarge
        btnImportReport.Name = "btnImportReport"
        btnExportReport.Caption = "Export Report"
        btnExportReport.Id = 68
        btnExportReport.ImageOptions.Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportFile
        btnExportReport.ImageOptions.LargeImage = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_ExportFileLarge
        btnExportReport.Name = "btnExportReport"
        RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {XrDesignRibbonPageGroup1, XrDesignRibbonPageGroup2, XrDesignRibbonPageGroup3, XrDesignRibbonPageGroup4, XrDesignRibbonPageGroup5, XrDesignRibbonPageGroup6, XrDesignRibbonPageGroup7, XrDesignRibbonPageGroup8})
        RibbonPage1.Name = "RibbonPage1"
        RibbonPage1.Text = "Report Designer"
        XrDesignRibbonPageGroup1.AllowTextClipping = False
        XrDesignRibbonPageGroup1.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        CType(XrDesignRibbonPageGroup1.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Report
        XrDesignRibbonPageGroup1.ItemLinks.Add(Me.CommandBarItem37)
        XrDesignRibbonPageGroup1.ItemLinks.Add(Me.CommandBarItem35)
        XrDesignRibbonPageGroup1.ItemLinks.Add(Me.CommandBarItem34)
        XrDesignRibbonPageGroup1.ItemLinks.Add(btnImportReport)
        XrDesignRibbonPageGroup1.ItemLinks.Add(btnExportReport)
        XrDesignRibbonPageGroup1.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Report
        XrDesignRibbonPageGroup1.Name = "XrDesignRibbonPageGroup1"
        XrDesignRibbonPageGroup1.Text = "Report"
        XrDesignRibbonPageGroup2.AllowTextClipping = False
        XrDesignRibbonPageGroup2.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        CType(XrDesignRibbonPageGroup2.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Edit
        XrDesignRibbonPageGroup2.ItemLinks.Add(Me.CommandBarItem39)
        XrDesignRibbonPageGroup2.ItemLinks.Add(Me.CommandBarItem40)
        XrDesignRibbonPageGroup2.ItemLinks.Add(Me.CommandBarItem41)
        XrDesignRibbonPageGroup2.ItemLinks.Add(Me.CommandBarItem42, True)
        XrDesignRibbonPageGroup2.ItemLinks.Add(Me.CommandBarItem43)
        XrDesignRibbonPageGroup2.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Edit
        XrDesignRibbonPageGroup2.Name = "XrDesignRibbonPageGroup2"
        XrDesignRibbonPageGroup2.Text = "Edit"
        XrDesignRibbonPageGroup3.AllowTextClipping = False
        XrDesignRibbonPageGroup3.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        CType(XrDesignRibbonPageGroup3.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Font
        XrDesignRibbonPageGroup3.ItemLinks.Add(BarEditItem1, False, "", "", True)
        XrDesignRibbonPageGroup3.ItemLinks.Add(Me.XrDesignBarButtonGroup1)
        XrDesignRibbonPageGroup3.ItemLinks.Add(BarEditItem2, False, "", "", True)
        XrDesignRibbonPageGroup3.ItemLinks.Add(Me.XrDesignBarButtonGroup2)
        XrDesignRibbonPageGroup3.ItemLinks.Add(Me.XrDesignBarButtonGroup3)
        XrDesignRibbonPageGroup3.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Font
        XrDesignRibbonPageGroup3.Name = "XrDesignRibbonPageGroup3"
        XrDesignRibbonPageGroup3.Text = "Font"
        XrDesignRibbonPageGroup4.AllowTextClipping = False
        XrDesignRibbonPageGroup4.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        CType(XrDesignRibbonPageGroup4.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_AlignVerticalCenters
        XrDesignRibbonPageGroup4.ItemLinks.Add(Me.XrDesignBarButtonGroup4)
        XrDesignRibbonPageGroup4.ItemLinks.Add(Me.XrDesignBarButtonGroup5)
        XrDesignRibbonPageGroup4.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Alignment
        XrDesignRibbonPageGroup4.Name = "XrDesignRibbonPageGroup4"
        XrDesignRibbonPageGroup4.Text = "Alignment"
        XrDesignRibbonPageGroup5.AllowTextClipping = False
        XrDesignRibbonPageGroup5.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        CType(XrDesignRibbonPageGroup5.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_SizeToControl
        XrDesignRibbonPageGroup5.ItemLinks.Add(Me.XrDesignBarButtonGroup6)
        XrDesignRibbonPageGroup5.ItemLinks.Add(Me.XrDesignBarButtonGroup7)
        XrDesignRibbonPageGroup5.ItemLinks.Add(Me.XrDesignBarButtonGroup8)
        XrDesignRibbonPageGroup5.ItemLinks.Add(Me.XrDesignBarButtonGroup9)
        XrDesignRibbonPageGroup5.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.SizeAndLayout
        XrDesignRibbonPageGroup5.Name = "XrDesignRibbonPageGroup5"
        XrDesignRibbonPageGroup5.Text = "Layout"
        XrDesignRibbonPageGroup6.AllowTextClipping = False
        XrDesignRibbonPageGroup6.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        CType(XrDesignRibbonPageGroup6.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Zoom
        XrDesignRibbonPageGroup6.ItemLinks.Add(Me.CommandBarItem46)
        XrDesignRibbonPageGroup6.ItemLinks.Add(Me.CommandBarItem44)
        XrDesignRibbonPageGroup6.ItemLinks.Add(Me.CommandBarItem45)
        XrDesignRibbonPageGroup6.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Zoom
        XrDesignRibbonPageGroup6.Name = "XrDesignRibbonPageGroup6"
        XrDesignRibbonPageGroup6.Text = "Zoom"
        XrDesignRibbonPageGroup7.AllowTextClipping = False
        XrDesignRibbonPageGroup7.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        CType(XrDesignRibbonPageGroup7.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Windows
        XrDesignRibbonPageGroup7.ItemLinks.Add(Me.BarDockPanelsListItem1)
        XrDesignRibbonPageGroup7.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.View
        XrDesignRibbonPageGroup7.Name = "XrDesignRibbonPageGroup7"
        XrDesignRibbonPageGroup7.Text = "View"
        XrDesignRibbonPageGroup8.AllowTextClipping = False
        XrDesignRibbonPageGroup8.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        CType(XrDesignRibbonPageGroup8.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraReports.UserDesigner.XRDesignRibbonControllerResources.RibbonUserDesigner_Scripts
        XrDesignRibbonPageGroup8.ItemLinks.Add(Me.ScriptsCommandBarItem1)
        XrDesignRibbonPageGroup8.Kind = DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroupKind.Scripts
        XrDesignRibbonPageGroup8.Name = "XrDesignRibbonPageGroup8"
        XrDesignRibbonPageGroup8.Text = "Scripts"
        RibbonPage4.ContextSpecifier = Me.XrDesignRibbonController1
        RibbonPage4.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {PrintPreviewRibbonPageGroup1, PrintPreviewRibbonPageGroup2, PrintPreviewRibbonPageGroup3, PrintPreviewRibbonPageGroup4, PrintPreviewRibbonPageGroup5, PrintPreviewRibbonPageGroup6, PrintPreviewRibbonPageGroup7, PrintPreviewRibbonPageGroup8})
        RibbonPage4.Name = "RibbonPage4"
        RibbonPage4.Text = "Print Preview"
        PrintPreviewRibbonPageGroup1.AllowTextClipping = False
        PrintPreviewRibbonPageGroup1.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        PrintPreviewRibbonPageGroup1.ContextSpecifier = Me.XrDesignRibbonController1
        CType(PrintPreviewRibbonPageGroup1.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Document
        PrintPreviewRibbonPageGroup1.ItemLinks.Add(Me.PrintPreviewBarItem47)
        PrintPreviewRibbonPageGroup1.ItemLinks.Add(Me.PrintPreviewBarItem48)
        PrintPreviewRibbonPageGroup1.Kind = DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroupKind.Document
        PrintPreviewRibbonPageGroup1.Name = "PrintPreviewRibbonPageGroup1"
        PrintPreviewRibbonPageGroup1.Text = "Document"
        PrintPreviewRibbonPageGroup2.AllowTextClipping = False
        PrintPreviewRibbonPageGroup2.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        PrintPreviewRibbonPageGroup2.ContextSpecifier = Me.XrDesignRibbonController1
        CType(PrintPreviewRibbonPageGroup2.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PrintDirect
        PrintPreviewRibbonPageGroup2.ItemLinks.Add(Me.PrintPreviewBarItem6)
        PrintPreviewRibbonPageGroup2.ItemLinks.Add(Me.PrintPreviewBarItem7)
        PrintPreviewRibbonPageGroup2.ItemLinks.Add(Me.PrintPreviewBarItem2)
        PrintPreviewRibbonPageGroup2.Kind = DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroupKind.Print
        PrintPreviewRibbonPageGroup2.Name = "PrintPreviewRibbonPageGroup2"
        PrintPreviewRibbonPageGroup2.Text = "Print"
        PrintPreviewRibbonPageGroup3.AllowTextClipping = False
        PrintPreviewRibbonPageGroup3.ContextSpecifier = Me.XrDesignRibbonController1
        CType(PrintPreviewRibbonPageGroup3.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_PageMargins
        PrintPreviewRibbonPageGroup3.ItemLinks.Add(Me.PrintPreviewBarItem10)
        PrintPreviewRibbonPageGroup3.ItemLinks.Add(Me.PrintPreviewBarItem29)
        PrintPreviewRibbonPageGroup3.ItemLinks.Add(Me.PrintPreviewBarItem27)
        PrintPreviewRibbonPageGroup3.ItemLinks.Add(Me.PrintPreviewBarItem28)
        PrintPreviewRibbonPageGroup3.Kind = DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroupKind.PageSetup
        PrintPreviewRibbonPageGroup3.Name = "PrintPreviewRibbonPageGroup3"
        SuperToolTip69.FixedTooltipWidth = True
        ToolTipTitleItem69.Text = "Page Setup"
        ToolTipItem69.LeftIndent = 6
        ToolTipItem69.Text = "Show the Page Setup dialog."
        SuperToolTip69.Items.Add(ToolTipTitleItem69)
        SuperToolTip69.Items.Add(ToolTipItem69)
        SuperToolTip69.MaxWidth = 210
        PrintPreviewRibbonPageGroup3.SuperTip = SuperToolTip69
        PrintPreviewRibbonPageGroup3.Text = "Page Setup"
        PrintPreviewRibbonPageGroup4.AllowTextClipping = False
        PrintPreviewRibbonPageGroup4.CaptionButtonVisible = DevExpress.Utils.DefaultBoolean.[False]
        PrintPreviewRibbonPageGroup4.ContextSpecifier = Me.XrDesignRibbonController1
        CType(PrintPreviewRibbonPageGroup4.ImageOptions, DevExpress.Utils.ImageCollectionImageOptions).Image = DevExpress.XtraPrinting.Preview.PrintRibbonControllerResources.RibbonPrintPreview_Find
    End Sub
End Class
