<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PackoutBinSummary
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim XrGroupSortingSummary1 As DevExpress.XtraReports.UI.XRGroupSortingSummary = New DevExpress.XtraReports.UI.XRGroupSortingSummary()
        Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblBinsDetail = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblCratesDetail = New DevExpress.XtraReports.UI.XRTableCell()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblBinsHeader = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblCratesHeader = New DevExpress.XtraReports.UI.XRTableCell()
        Me.PackoutBinSummaryDataSource1 = New DorleZa.Reporting.PackoutBinSummaryDataSource()
        Me.Vw_RunPackoutTippedByPalletTableAdapter = New DorleZa.Reporting.PackoutBinSummaryDataSourceTableAdapters.vw_RunPackoutTippedByPalletTableAdapter()
        Me.RunPackoutTippedByPalletDS1 = New DorleZa.Reporting.RunPackoutTippedByPalletDS()
        Me.Vw_RunPackoutTippedByPalletTableAdapter1 = New DorleZa.Reporting.RunPackoutTippedByPalletDSTableAdapters.vw_RunPackoutTippedByPalletTableAdapter()
        Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.XrTable4 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblBinsFooter = New DevExpress.XtraReports.UI.XRTableCell()
        Me.lblCratesFooter = New DevExpress.XtraReports.UI.XRTableCell()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PackoutBinSummaryDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RunPackoutTippedByPalletDS1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2})
        Me.Detail.Dpi = 100.0!
        Me.Detail.HeightF = 20.0!
        Me.Detail.MultiColumn.ColumnCount = 2
        Me.Detail.MultiColumn.Mode = DevExpress.XtraReports.UI.MultiColumnMode.UseColumnCount
        Me.Detail.Name = "Detail"
        Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("InwardsReceiptNumber", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
        Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTable2
        '
        Me.XrTable2.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable2.Dpi = 100.0!
        Me.XrTable2.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(11.00018!, 0!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(297.1425!, 20.0!)
        Me.XrTable2.StylePriority.UseBorders = False
        Me.XrTable2.StylePriority.UseFont = False
        Me.XrTable2.StylePriority.UseTextAlignment = False
        Me.XrTable2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2, Me.lblBinsDetail, Me.lblCratesDetail})
        Me.XrTableRow2.Dpi = 100.0!
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.Borders = DevExpress.XtraPrinting.BorderSide.Left
        Me.XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutTippedByPallet.InwardsReceiptNumber")})
        Me.XrTableCell2.Dpi = 100.0!
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell2.StylePriority.UseBorders = False
        Me.XrTableCell2.StylePriority.UsePadding = False
        Me.XrTableCell2.Weight = 1.5729167175293R
        '
        'lblBinsDetail
        '
        Me.lblBinsDetail.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.lblBinsDetail.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutTippedByPallet.Bins")})
        Me.lblBinsDetail.Dpi = 100.0!
        Me.lblBinsDetail.Name = "lblBinsDetail"
        Me.lblBinsDetail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.lblBinsDetail.StylePriority.UseBorders = False
        Me.lblBinsDetail.StylePriority.UsePadding = False
        Me.lblBinsDetail.Weight = 1.0371582476007821R
        '
        'lblCratesDetail
        '
        Me.lblCratesDetail.Borders = DevExpress.XtraPrinting.BorderSide.Right
        Me.lblCratesDetail.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutTippedByPallet.Crates")})
        Me.lblCratesDetail.Dpi = 100.0!
        Me.lblCratesDetail.Name = "lblCratesDetail"
        Me.lblCratesDetail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.lblCratesDetail.StylePriority.UseBorders = False
        Me.lblCratesDetail.StylePriority.UsePadding = False
        Me.lblCratesDetail.Weight = 1.2253979399819404R
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 100.0!
        Me.TopMargin.HeightF = 1.0!
        Me.TopMargin.Name = "TopMargin"
        Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 100.0!
        Me.BottomMargin.HeightF = 5.0!
        Me.BottomMargin.Name = "BottomMargin"
        Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
        Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        '
        'XrTable1
        '
        Me.XrTable1.BackColor = System.Drawing.Color.LightGray
        Me.XrTable1.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable1.Dpi = 100.0!
        Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(11.00006!, 0!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(297.1426!, 20.0!)
        Me.XrTable1.StylePriority.UseBackColor = False
        Me.XrTable1.StylePriority.UseBorders = False
        Me.XrTable1.StylePriority.UseFont = False
        Me.XrTable1.StylePriority.UseTextAlignment = False
        Me.XrTable1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.lblBinsHeader, Me.lblCratesHeader})
        Me.XrTableRow1.Dpi = 100.0!
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.Borders = CType((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Top), DevExpress.XtraPrinting.BorderSide)
        Me.XrTableCell1.Dpi = 100.0!
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell1.StylePriority.UseBorders = False
        Me.XrTableCell1.StylePriority.UsePadding = False
        Me.XrTableCell1.StylePriority.UseTextAlignment = False
        Me.XrTableCell1.Text = "Inwards Receipt No."
        Me.XrTableCell1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.XrTableCell1.Weight = 1.5729167175293R
        '
        'lblBinsHeader
        '
        Me.lblBinsHeader.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.lblBinsHeader.Dpi = 100.0!
        Me.lblBinsHeader.Name = "lblBinsHeader"
        Me.lblBinsHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.lblBinsHeader.StylePriority.UseBorders = False
        Me.lblBinsHeader.StylePriority.UsePadding = False
        Me.lblBinsHeader.StylePriority.UseTextAlignment = False
        Me.lblBinsHeader.Text = "Bins Tipped"
        Me.lblBinsHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.lblBinsHeader.Weight = 1.0371587399963973R
        '
        'lblCratesHeader
        '
        Me.lblCratesHeader.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Right), DevExpress.XtraPrinting.BorderSide)
        Me.lblCratesHeader.Dpi = 100.0!
        Me.lblCratesHeader.Multiline = True
        Me.lblCratesHeader.Name = "lblCratesHeader"
        Me.lblCratesHeader.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.lblCratesHeader.StylePriority.UseBorders = False
        Me.lblCratesHeader.StylePriority.UsePadding = False
        Me.lblCratesHeader.StylePriority.UseTextAlignment = False
        Me.lblCratesHeader.Text = "Crates Tipped"
        Me.lblCratesHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.lblCratesHeader.Weight = 1.2253980384610632R
        '
        'PackoutBinSummaryDataSource1
        '
        Me.PackoutBinSummaryDataSource1.DataSetName = "PackoutBinSummaryDataSource"
        Me.PackoutBinSummaryDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_RunPackoutTippedByPalletTableAdapter
        '
        Me.Vw_RunPackoutTippedByPalletTableAdapter.ClearBeforeFill = True
        '
        'RunPackoutTippedByPalletDS1
        '
        Me.RunPackoutTippedByPalletDS1.DataSetName = "RunPackoutTippedByPalletDS"
        Me.RunPackoutTippedByPalletDS1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Vw_RunPackoutTippedByPalletTableAdapter1
        '
        Me.Vw_RunPackoutTippedByPalletTableAdapter1.ClearBeforeFill = True
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable1})
        Me.GroupHeader1.Dpi = 100.0!
        Me.GroupHeader1.HeightF = 20.0!
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.RepeatEveryPage = True
        XrGroupSortingSummary1.FieldName = "InwardsReceiptNumber"
        XrGroupSortingSummary1.Function = DevExpress.XtraReports.UI.SortingSummaryFunction.Min
        Me.GroupHeader1.SortingSummary = XrGroupSortingSummary1
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable4})
        Me.GroupFooter1.Dpi = 100.0!
        Me.GroupFooter1.HeightF = 20.0!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'XrTable4
        '
        Me.XrTable4.Borders = DevExpress.XtraPrinting.BorderSide.None
        Me.XrTable4.Dpi = 100.0!
        Me.XrTable4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.XrTable4.LocationFloat = New DevExpress.Utils.PointFloat(11.00006!, 0!)
        Me.XrTable4.Name = "XrTable4"
        Me.XrTable4.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow4})
        Me.XrTable4.SizeF = New System.Drawing.SizeF(297.1425!, 20.0!)
        Me.XrTable4.StylePriority.UseBorders = False
        Me.XrTable4.StylePriority.UseFont = False
        Me.XrTable4.StylePriority.UseTextAlignment = False
        Me.XrTable4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
        '
        'XrTableRow4
        '
        Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.lblBinsFooter, Me.lblCratesFooter})
        Me.XrTableRow4.Dpi = 100.0!
        Me.XrTableRow4.Name = "XrTableRow4"
        Me.XrTableRow4.Weight = 1.0R
        '
        'XrTableCell3
        '
        Me.XrTableCell3.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.XrTableCell3.Dpi = 100.0!
        Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XrTableCell3.Name = "XrTableCell3"
        Me.XrTableCell3.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.XrTableCell3.StylePriority.UseBorderDashStyle = False
        Me.XrTableCell3.StylePriority.UseBorders = False
        Me.XrTableCell3.StylePriority.UseFont = False
        Me.XrTableCell3.StylePriority.UsePadding = False
        Me.XrTableCell3.Text = "Total:"
        Me.XrTableCell3.Weight = 1.58306774688901R
        '
        'lblBinsFooter
        '
        Me.lblBinsFooter.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.lblBinsFooter.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutTippedByPallet.Bins")})
        Me.lblBinsFooter.Dpi = 100.0!
        Me.lblBinsFooter.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblBinsFooter.Name = "lblBinsFooter"
        Me.lblBinsFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.lblBinsFooter.StylePriority.UseBorderDashStyle = False
        Me.lblBinsFooter.StylePriority.UseBorders = False
        Me.lblBinsFooter.StylePriority.UseFont = False
        Me.lblBinsFooter.StylePriority.UsePadding = False
        XrSummary1.FormatString = "{0:n0}"
        XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblBinsFooter.Summary = XrSummary1
        Me.lblBinsFooter.Weight = 1.0438517646923642R
        '
        'lblCratesFooter
        '
        Me.lblCratesFooter.Borders = DevExpress.XtraPrinting.BorderSide.Top
        Me.lblCratesFooter.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_RunPackoutTippedByPallet.Crates")})
        Me.lblCratesFooter.Dpi = 100.0!
        Me.lblCratesFooter.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblCratesFooter.Name = "lblCratesFooter"
        Me.lblCratesFooter.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
        Me.lblCratesFooter.StylePriority.UseBorders = False
        Me.lblCratesFooter.StylePriority.UseFont = False
        Me.lblCratesFooter.StylePriority.UsePadding = False
        XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
        Me.lblCratesFooter.Summary = XrSummary2
        Me.lblCratesFooter.Weight = 1.2333062951664346R
        '
        'PackoutBinSummary
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.GroupHeader1, Me.GroupFooter1})
        Me.DataAdapter = Me.Vw_RunPackoutTippedByPalletTableAdapter1
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Margins = New System.Drawing.Printing.Margins(0, 3, 1, 5)
        Me.PageHeight = 52
        Me.PageWidth = 630
        Me.PaperKind = System.Drawing.Printing.PaperKind.Custom
        Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
        Me.Version = "16.2"
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PackoutBinSummaryDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RunPackoutTippedByPalletDS1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblBinsDetail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblBinsHeader As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents PackoutBinSummaryDataSource1 As DorleZa.Reporting.PackoutBinSummaryDataSource
    Friend WithEvents Vw_RunPackoutTippedByPalletTableAdapter As DorleZa.Reporting.PackoutBinSummaryDataSourceTableAdapters.vw_RunPackoutTippedByPalletTableAdapter
    Friend WithEvents lblCratesDetail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblCratesHeader As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents RunPackoutTippedByPalletDS1 As RunPackoutTippedByPalletDS
    Friend WithEvents Vw_RunPackoutTippedByPalletTableAdapter1 As RunPackoutTippedByPalletDSTableAdapters.vw_RunPackoutTippedByPalletTableAdapter
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblBinsFooter As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblCratesFooter As DevExpress.XtraReports.UI.XRTableCell
End Class
