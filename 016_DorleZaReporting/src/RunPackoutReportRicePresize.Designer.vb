<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunPackoutReportRicePresize
    Inherits DevExpress.XtraReports.UI.XtraReport

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
         Me.components = New System.ComponentModel.Container()
         Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
         Dim MsSqlConnectionParameters1 As DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters = New DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters()
         Dim SelectQuery1 As DevExpress.DataAccess.Sql.SelectQuery = New DevExpress.DataAccess.Sql.SelectQuery()
         Dim Column1 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression1 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Table1 As DevExpress.DataAccess.Sql.Table = New DevExpress.DataAccess.Sql.Table()
         Dim Column2 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression2 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column3 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression3 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column4 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression4 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column5 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression5 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column6 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression6 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column7 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression7 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column8 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression8 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column9 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression9 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column10 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression10 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column11 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression11 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column12 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression12 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column13 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression13 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column14 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression14 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column15 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression15 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column16 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression16 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column17 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression17 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column18 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression18 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column19 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression19 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column20 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression20 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column21 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression21 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column22 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression22 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column23 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression23 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column24 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression24 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column25 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression25 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column26 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression26 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column27 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression27 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column28 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression28 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column29 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression29 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column30 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression30 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column31 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression31 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column32 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression32 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column33 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression33 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column34 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression34 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column35 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression35 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column36 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression36 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column37 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression37 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column38 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression38 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column39 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression39 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column40 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression40 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column41 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression41 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column42 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression42 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column43 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression43 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column44 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression44 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column45 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression45 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column46 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression46 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column47 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression47 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column48 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression48 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column49 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression49 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column50 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression50 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column51 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression51 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column52 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression52 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column53 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression53 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column54 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression54 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column55 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression55 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column56 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression56 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column57 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression57 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column58 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression58 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column59 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression59 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column60 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression60 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column61 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression61 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column62 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression62 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim Column63 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
         Dim ColumnExpression63 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
         Dim resources As System.ComponentModel.ComponentResourceManager = New ReportResources(GetType(RunPackoutReportRicePresize))
         Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
         Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
         Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
         Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
         Me.pbCompanyLogo = New DevExpress.XtraReports.UI.XRPictureBox()
         Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
         Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
         Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
         Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
         Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.lblRunType = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
         Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.lblStopTime = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.lblBUTipped = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
         Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.lblTotalRunTime = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell23 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.lblBUMade = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
         Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.lblTotalNetBU = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.lblSpeed = New DevExpress.XtraReports.UI.XRTableCell()
         Me.XrTableCell29 = New DevExpress.XtraReports.UI.XRTableCell()
         Me.lblGainLoss = New DevExpress.XtraReports.UI.XRTableCell()
         Me.RunPackoutReportDatasource1 = New DorleZa.Reporting.RunPackoutReportDatasource()
         Me.Vw_RunPackoutReportTableAdapter = New DorleZa.Reporting.RunPackoutReportDatasourceTableAdapters.vw_RunPackoutReportTableAdapter()
         Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
         Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
         Me.XrSubPacked = New DevExpress.XtraReports.UI.XRSubreport()
         Me.XrLine2 = New DevExpress.XtraReports.UI.XRLine()
         Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
         Me.GroupHeader2 = New DevExpress.XtraReports.UI.GroupHeaderBand()
         Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
         Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
         Me.XrSubTipped = New DevExpress.XtraReports.UI.XRSubreport()
         Me.GroupFooter1 = New DevExpress.XtraReports.UI.GroupFooterBand()
         Me.GroupFooter2 = New DevExpress.XtraReports.UI.GroupFooterBand()
         Me.SqlDataSource1 = New DevExpress.DataAccess.Sql.SqlDataSource(Me.components)
         CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
         CType(Me.RunPackoutReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
         CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
         '
         'Detail
         '
         Me.Detail.HeightF = 18.0!
         Me.Detail.Name = "Detail"
         Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
         Me.Detail.SortFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("FruitPerPack", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("ProductCode", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
         Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
         '
         'TopMargin
         '
         Me.TopMargin.HeightF = 12.0!
         Me.TopMargin.Name = "TopMargin"
         Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
         Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
         '
         'BottomMargin
         '
         Me.BottomMargin.HeightF = 20.0!
         Me.BottomMargin.Name = "BottomMargin"
         Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
         Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
         '
         'PageHeader
         '
         Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.pbCompanyLogo, Me.XrLabel4, Me.XrTable1})
         Me.PageHeader.HeightF = 128.5417!
         Me.PageHeader.Name = "PageHeader"
         '
         'pbCompanyLogo
         '
         Me.pbCompanyLogo.LocationFloat = New DevExpress.Utils.PointFloat(13.12495!, 13.66663!)
         Me.pbCompanyLogo.Name = "pbCompanyLogo"
         Me.pbCompanyLogo.SizeF = New System.Drawing.SizeF(161.3125!, 114.8751!)
         Me.pbCompanyLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
         '
         'XrLabel4
         '
         Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
         Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(355.6875!, 0.0!)
         Me.XrLabel4.Name = "XrLabel4"
         Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
         Me.XrLabel4.SizeF = New System.Drawing.SizeF(351.0416!, 38.54167!)
         Me.XrLabel4.StylePriority.UseFont = False
         Me.XrLabel4.StylePriority.UseTextAlignment = False
         Me.XrLabel4.Text = "Packout Report"
         Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
         '
         'XrTable1
         '
         Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(174.4373!, 38.54167!)
         Me.XrTable1.Name = "XrTable1"
         Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 96.0!)
         Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow3, Me.XrTableRow4, Me.XrTableRow5})
         Me.XrTable1.SizeF = New System.Drawing.SizeF(856.5625!, 90.00001!)
         '
         'XrTableRow1
         '
         Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2, Me.XrTableCell3, Me.XrTableCell4, Me.XrTableCell5, Me.XrTableCell6})
         Me.XrTableRow1.Name = "XrTableRow1"
         Me.XrTableRow1.Weight = 0.72R
         '
         'XrTableCell1
         '
         Me.XrTableCell1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell1.Multiline = True
         Me.XrTableCell1.Name = "XrTableCell1"
         Me.XrTableCell1.StylePriority.UseFont = False
         Me.XrTableCell1.Text = "Grader:"
         Me.XrTableCell1.Weight = 0.7621331312505212R
         '
         'XrTableCell2
         '
         Me.XrTableCell2.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[GraderDescription]")})
         Me.XrTableCell2.Multiline = True
         Me.XrTableCell2.Name = "XrTableCell2"
         Me.XrTableCell2.Weight = 1.237866868749479R
         '
         'XrTableCell3
         '
         Me.XrTableCell3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell3.Multiline = True
         Me.XrTableCell3.Name = "XrTableCell3"
         Me.XrTableCell3.StylePriority.UseFont = False
         Me.XrTableCell3.Text = "Run Date:"
         Me.XrTableCell3.Weight = 0.7389841410126821R
         '
         'XrTableCell4
         '
         Me.XrTableCell4.Multiline = True
         Me.XrTableCell4.Name = "XrTableCell4"
         Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 90, 0, 0, 100.0!)
         Me.XrTableCell4.StylePriority.UsePadding = False
         Me.XrTableCell4.StylePriority.UseTextAlignment = False
         Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
         Me.XrTableCell4.TextFormatString = "{0:d/MM/yyyy}"
         Me.XrTableCell4.Weight = 1.2610158589873182R
         '
         'XrTableCell5
         '
         Me.XrTableCell5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell5.Multiline = True
         Me.XrTableCell5.Name = "XrTableCell5"
         Me.XrTableCell5.StylePriority.UseFont = False
         Me.XrTableCell5.Text = "Run Code:"
         Me.XrTableCell5.Weight = 0.6371101033676813R
         '
         'XrTableCell6
         '
         Me.XrTableCell6.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[PackrunCode]")})
         Me.XrTableCell6.Multiline = True
         Me.XrTableCell6.Name = "XrTableCell6"
         Me.XrTableCell6.Weight = 1.3628898966323189R
         '
         'XrTableRow2
         '
         Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.XrTableCell8, Me.XrTableCell9, Me.XrTableCell10, Me.XrTableCell11, Me.lblRunType})
         Me.XrTableRow2.Name = "XrTableRow2"
         Me.XrTableRow2.Weight = 0.72R
         '
         'XrTableCell7
         '
         Me.XrTableCell7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell7.Multiline = True
         Me.XrTableCell7.Name = "XrTableCell7"
         Me.XrTableCell7.StylePriority.UseFont = False
         Me.XrTableCell7.Text = "Supplier:"
         Me.XrTableCell7.Weight = 0.7621331312505212R
         '
         'XrTableCell8
         '
         Me.XrTableCell8.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[SupplierDescription]")})
         Me.XrTableCell8.Multiline = True
         Me.XrTableCell8.Name = "XrTableCell8"
         Me.XrTableCell8.Weight = 1.237866868749479R
         '
         'XrTableCell9
         '
         Me.XrTableCell9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell9.Multiline = True
         Me.XrTableCell9.Name = "XrTableCell9"
         Me.XrTableCell9.StylePriority.UseFont = False
         Me.XrTableCell9.Text = "Start Time:"
         Me.XrTableCell9.Weight = 0.7389841410126821R
         '
         'XrTableCell10
         '
         Me.XrTableCell10.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[StartDateTime]")})
         Me.XrTableCell10.Multiline = True
         Me.XrTableCell10.Name = "XrTableCell10"
         Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 90, 0, 0, 100.0!)
         Me.XrTableCell10.StylePriority.UsePadding = False
         Me.XrTableCell10.StylePriority.UseTextAlignment = False
         Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
         Me.XrTableCell10.TextFormatString = "{0:h:mm tt}"
         Me.XrTableCell10.Weight = 1.2610158589873182R
         '
         'XrTableCell11
         '
         Me.XrTableCell11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell11.Multiline = True
         Me.XrTableCell11.Name = "XrTableCell11"
         Me.XrTableCell11.StylePriority.UseFont = False
         Me.XrTableCell11.Text = "Run Type:"
         Me.XrTableCell11.Weight = 0.6371101033676813R
         '
         'lblRunType
         '
         Me.lblRunType.Multiline = True
         Me.lblRunType.Name = "lblRunType"
         Me.lblRunType.Weight = 1.3628898966323189R
         '
         'XrTableRow3
         '
         Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell13, Me.XrTableCell14, Me.XrTableCell15, Me.lblStopTime, Me.XrTableCell17, Me.lblBUTipped})
         Me.XrTableRow3.Name = "XrTableRow3"
         Me.XrTableRow3.Weight = 0.7200000000000001R
         '
         'XrTableCell13
         '
         Me.XrTableCell13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell13.Multiline = True
         Me.XrTableCell13.Name = "XrTableCell13"
         Me.XrTableCell13.StylePriority.UseFont = False
         Me.XrTableCell13.Text = "Supplier Module:"
         Me.XrTableCell13.Weight = 0.7621331312505212R
         '
         'XrTableCell14
         '
         Me.XrTableCell14.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[SupplierModuleCode]")})
         Me.XrTableCell14.Multiline = True
         Me.XrTableCell14.Name = "XrTableCell14"
         Me.XrTableCell14.Weight = 1.237866868749479R
         '
         'XrTableCell15
         '
         Me.XrTableCell15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell15.Multiline = True
         Me.XrTableCell15.Name = "XrTableCell15"
         Me.XrTableCell15.StylePriority.UseFont = False
         Me.XrTableCell15.Text = "Stop Time:"
         Me.XrTableCell15.Weight = 0.7389841410126821R
         '
         'lblStopTime
         '
         Me.lblStopTime.Multiline = True
         Me.lblStopTime.Name = "lblStopTime"
         Me.lblStopTime.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 90, 0, 0, 100.0!)
         Me.lblStopTime.StylePriority.UsePadding = False
         Me.lblStopTime.StylePriority.UseTextAlignment = False
         Me.lblStopTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
         Me.lblStopTime.Weight = 1.2610158589873182R
         '
         'XrTableCell17
         '
         Me.XrTableCell17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell17.Multiline = True
         Me.XrTableCell17.Name = "XrTableCell17"
         Me.XrTableCell17.StylePriority.UseFont = False
         Me.XrTableCell17.Text = "BU Tipped:"
         Me.XrTableCell17.Weight = 0.6371101033676813R
         '
         'lblBUTipped
         '
         Me.lblBUTipped.Multiline = True
         Me.lblBUTipped.Name = "lblBUTipped"
         Me.lblBUTipped.Weight = 1.3628898966323189R
         '
         'XrTableRow4
         '
         Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell19, Me.XrTableCell20, Me.XrTableCell21, Me.lblTotalRunTime, Me.XrTableCell23, Me.lblBUMade})
         Me.XrTableRow4.Name = "XrTableRow4"
         Me.XrTableRow4.Weight = 0.7199999999999998R
         '
         'XrTableCell19
         '
         Me.XrTableCell19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell19.Multiline = True
         Me.XrTableCell19.Name = "XrTableCell19"
         Me.XrTableCell19.StylePriority.UseFont = False
         Me.XrTableCell19.Text = "Variety:"
         Me.XrTableCell19.Weight = 0.7621331312505212R
         '
         'XrTableCell20
         '
         Me.XrTableCell20.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[VarietyCode]")})
         Me.XrTableCell20.Multiline = True
         Me.XrTableCell20.Name = "XrTableCell20"
         Me.XrTableCell20.Weight = 1.237866868749479R
         '
         'XrTableCell21
         '
         Me.XrTableCell21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell21.Multiline = True
         Me.XrTableCell21.Name = "XrTableCell21"
         Me.XrTableCell21.StylePriority.UseFont = False
         Me.XrTableCell21.Text = "Total Run Time:"
         Me.XrTableCell21.Weight = 0.7389841410126821R
         '
         'lblTotalRunTime
         '
         Me.lblTotalRunTime.Multiline = True
         Me.lblTotalRunTime.Name = "lblTotalRunTime"
         Me.lblTotalRunTime.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 90, 0, 0, 100.0!)
         Me.lblTotalRunTime.StylePriority.UsePadding = False
         Me.lblTotalRunTime.StylePriority.UseTextAlignment = False
         Me.lblTotalRunTime.Text = "lblTotalRunTime"
         Me.lblTotalRunTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
         Me.lblTotalRunTime.Weight = 1.2610158589873182R
         '
         'XrTableCell23
         '
         Me.XrTableCell23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell23.Multiline = True
         Me.XrTableCell23.Name = "XrTableCell23"
         Me.XrTableCell23.StylePriority.UseFont = False
         Me.XrTableCell23.Text = "BU Made:"
         Me.XrTableCell23.Weight = 0.6371101033676813R
         '
         'lblBUMade
         '
         Me.lblBUMade.ExpressionBindings.AddRange(New DevExpress.XtraReports.UI.ExpressionBinding() {New DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "sumSum([Bushels])")})
         Me.lblBUMade.Multiline = True
         Me.lblBUMade.Name = "lblBUMade"
         XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
         Me.lblBUMade.Summary = XrSummary1
         Me.lblBUMade.TextFormatString = "{0:N1}"
         Me.lblBUMade.Weight = 1.3628898966323189R
         '
         'XrTableRow5
         '
         Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell25, Me.lblTotalNetBU, Me.XrTableCell27, Me.lblSpeed, Me.XrTableCell29, Me.lblGainLoss})
         Me.XrTableRow5.Name = "XrTableRow5"
         Me.XrTableRow5.Weight = 0.7200000000000002R
         '
         'XrTableCell25
         '
         Me.XrTableCell25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell25.Multiline = True
         Me.XrTableCell25.Name = "XrTableCell25"
         Me.XrTableCell25.StylePriority.UseFont = False
         Me.XrTableCell25.Text = "Total Net Per Bu:"
         Me.XrTableCell25.Weight = 0.7621331312505212R
         '
         'lblTotalNetBU
         '
         Me.lblTotalNetBU.Multiline = True
         Me.lblTotalNetBU.Name = "lblTotalNetBU"
         Me.lblTotalNetBU.Text = "lblTotalNetBU"
         Me.lblTotalNetBU.Weight = 1.237866868749479R
         '
         'XrTableCell27
         '
         Me.XrTableCell27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell27.Multiline = True
         Me.XrTableCell27.Name = "XrTableCell27"
         Me.XrTableCell27.StylePriority.UseFont = False
         Me.XrTableCell27.Text = "Speed:"
         Me.XrTableCell27.Weight = 0.7389841410126821R
         '
         'lblSpeed
         '
         Me.lblSpeed.Multiline = True
         Me.lblSpeed.Name = "lblSpeed"
         Me.lblSpeed.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 90, 0, 0, 100.0!)
         Me.lblSpeed.StylePriority.UsePadding = False
         Me.lblSpeed.StylePriority.UseTextAlignment = False
         Me.lblSpeed.Text = "lblSpeed"
         Me.lblSpeed.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
         Me.lblSpeed.Weight = 1.2610158589873182R
         '
         'XrTableCell29
         '
         Me.XrTableCell29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrTableCell29.Multiline = True
         Me.XrTableCell29.Name = "XrTableCell29"
         Me.XrTableCell29.StylePriority.UseFont = False
         Me.XrTableCell29.Text = "% Gain/Loss:"
         Me.XrTableCell29.Weight = 0.6371101033676813R
         '
         'lblGainLoss
         '
         Me.lblGainLoss.Multiline = True
         Me.lblGainLoss.Name = "lblGainLoss"
         Me.lblGainLoss.Text = "lblGainLoss"
         Me.lblGainLoss.Weight = 1.3628898966323189R
         '
         'RunPackoutReportDatasource1
         '
         Me.RunPackoutReportDatasource1.DataSetName = "RunPackoutReportDatasource"
         Me.RunPackoutReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
         '
         'Vw_RunPackoutReportTableAdapter
         '
         Me.Vw_RunPackoutReportTableAdapter.ClearBeforeFill = True
         '
         'PageFooter
         '
         Me.PageFooter.HeightF = 0.0!
         Me.PageFooter.Name = "PageFooter"
         '
         'GroupHeader1
         '
         Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrSubPacked, Me.XrLine2, Me.XrLabel3})
         Me.GroupHeader1.HeightF = 43.08333!
         Me.GroupHeader1.Name = "GroupHeader1"
         '
         'XrSubPacked
         '
         Me.XrSubPacked.LocationFloat = New DevExpress.Utils.PointFloat(17.77081!, 20.08333!)
         Me.XrSubPacked.Name = "XrSubPacked"
         Me.XrSubPacked.SizeF = New System.Drawing.SizeF(1013.229!, 23.0!)
         '
         'XrLine2
         '
         Me.XrLine2.LocationFloat = New DevExpress.Utils.PointFloat(17.77081!, 18.0!)
         Me.XrLine2.Name = "XrLine2"
         Me.XrLine2.SizeF = New System.Drawing.SizeF(1013.229!, 2.083332!)
         '
         'XrLabel3
         '
         Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(17.77081!, 0.0!)
         Me.XrLabel3.Multiline = True
         Me.XrLabel3.Name = "XrLabel3"
         Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
         Me.XrLabel3.SizeF = New System.Drawing.SizeF(122.9167!, 18.0!)
         Me.XrLabel3.StylePriority.UseFont = False
         Me.XrLabel3.StylePriority.UseTextAlignment = False
         Me.XrLabel3.Text = "Packed Product"
         Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
         '
         'GroupHeader2
         '
         Me.GroupHeader2.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel2, Me.XrLine1, Me.XrSubTipped})
         Me.GroupHeader2.HeightF = 44.50008!
         Me.GroupHeader2.Level = 1
         Me.GroupHeader2.Name = "GroupHeader2"
         '
         'XrLabel2
         '
         Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
         Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(17.77081!, 0.0!)
         Me.XrLabel2.Multiline = True
         Me.XrLabel2.Name = "XrLabel2"
         Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
         Me.XrLabel2.SizeF = New System.Drawing.SizeF(122.9167!, 18.0!)
         Me.XrLabel2.StylePriority.UseFont = False
         Me.XrLabel2.StylePriority.UseTextAlignment = False
         Me.XrLabel2.Text = "Tipped Product"
         Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
         '
         'XrLine1
         '
         Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(17.77081!, 18.0!)
         Me.XrLine1.Name = "XrLine1"
         Me.XrLine1.SizeF = New System.Drawing.SizeF(1013.229!, 2.083332!)
         '
         'XrSubTipped
         '
         Me.XrSubTipped.LocationFloat = New DevExpress.Utils.PointFloat(17.77081!, 21.50008!)
         Me.XrSubTipped.Name = "XrSubTipped"
         Me.XrSubTipped.SizeF = New System.Drawing.SizeF(1013.229!, 23.0!)
         '
         'GroupFooter1
         '
         Me.GroupFooter1.HeightF = 0.0!
         Me.GroupFooter1.Name = "GroupFooter1"
         '
         'GroupFooter2
         '
         Me.GroupFooter2.HeightF = 0.0!
         Me.GroupFooter2.Level = 1
         Me.GroupFooter2.Name = "GroupFooter2"
         '
         'SqlDataSource1
         '
         Me.SqlDataSource1.ConnectionName = "localhost_FreshPackMulti - Rice_Connection"
         MsSqlConnectionParameters1.AuthorizationType = DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.Windows
         MsSqlConnectionParameters1.DatabaseName = "FreshPackMulti - Rice"
         MsSqlConnectionParameters1.ServerName = "sqlserver.example\SQL2019"
         Me.SqlDataSource1.ConnectionParameters = MsSqlConnectionParameters1
         Me.SqlDataSource1.Name = "SqlDataSource1"
         ColumnExpression1.ColumnName = "PackrunId"
         Table1.Name = "vw_RunPackoutReportRice"
         ColumnExpression1.Table = Table1
         Column1.Expression = ColumnExpression1
         ColumnExpression2.ColumnName = "PackrunCode"
         ColumnExpression2.Table = Table1
         Column2.Expression = ColumnExpression2
         ColumnExpression3.ColumnName = "StartDateTime"
         ColumnExpression3.Table = Table1
         Column3.Expression = ColumnExpression3
         ColumnExpression4.ColumnName = "EndDateTime"
         ColumnExpression4.Table = Table1
         Column4.Expression = ColumnExpression4
         ColumnExpression5.ColumnName = "FacilityCode"
         ColumnExpression5.Table = Table1
         Column5.Expression = ColumnExpression5
         ColumnExpression6.ColumnName = "FacilityDescription"
         ColumnExpression6.Table = Table1
         Column6.Expression = ColumnExpression6
         ColumnExpression7.ColumnName = "PackrunTypeDescription"
         ColumnExpression7.Table = Table1
         Column7.Expression = ColumnExpression7
         ColumnExpression8.ColumnName = "PlantingCode"
         ColumnExpression8.Table = Table1
         Column8.Expression = ColumnExpression8
         ColumnExpression9.ColumnName = "BatchCode"
         ColumnExpression9.Table = Table1
         Column9.Expression = ColumnExpression9
         ColumnExpression10.ColumnName = "SupplierModuleCode"
         ColumnExpression10.Table = Table1
         Column10.Expression = ColumnExpression10
         ColumnExpression11.ColumnName = "SupplierModuleDescription"
         ColumnExpression11.Table = Table1
         Column11.Expression = ColumnExpression11
         ColumnExpression12.ColumnName = "SupplierCode"
         ColumnExpression12.Table = Table1
         Column12.Expression = ColumnExpression12
         ColumnExpression13.ColumnName = "SupplierDescription"
         ColumnExpression13.Table = Table1
         Column13.Expression = ColumnExpression13
         ColumnExpression14.ColumnName = "GradeCode"
         ColumnExpression14.Table = Table1
         Column14.Expression = ColumnExpression14
         ColumnExpression15.ColumnName = "GradeDescription"
         ColumnExpression15.Table = Table1
         Column15.Expression = ColumnExpression15
         ColumnExpression16.ColumnName = "Marketable"
         ColumnExpression16.Table = Table1
         Column16.Expression = ColumnExpression16
         ColumnExpression17.ColumnName = "IsRegrade"
         ColumnExpression17.Table = Table1
         Column17.Expression = ColumnExpression17
         ColumnExpression18.ColumnName = "WasteProduct"
         ColumnExpression18.Table = Table1
         Column18.Expression = ColumnExpression18
         ColumnExpression19.ColumnName = "ProductSizeCode"
         ColumnExpression19.Table = Table1
         Column19.Expression = ColumnExpression19
         ColumnExpression20.ColumnName = "ProductSizeDescription"
         ColumnExpression20.Table = Table1
         Column20.Expression = ColumnExpression20
         ColumnExpression21.ColumnName = "HandlingUnitCode"
         ColumnExpression21.Table = Table1
         Column21.Expression = ColumnExpression21
         ColumnExpression22.ColumnName = "HandlingUnitDescription"
         ColumnExpression22.Table = Table1
         Column22.Expression = ColumnExpression22
         ColumnExpression23.ColumnName = "PONumber"
         ColumnExpression23.Table = Table1
         Column23.Expression = ColumnExpression23
         ColumnExpression24.ColumnName = "ProduceId"
         ColumnExpression24.Table = Table1
         Column24.Expression = ColumnExpression24
         ColumnExpression25.ColumnName = "Packout"
         ColumnExpression25.Table = Table1
         Column25.Expression = ColumnExpression25
         ColumnExpression26.ColumnName = "TotalPackedQuantity"
         ColumnExpression26.Table = Table1
         Column26.Expression = ColumnExpression26
         ColumnExpression27.ColumnName = "TotalPackedWeight"
         ColumnExpression27.Table = Table1
         Column27.Expression = ColumnExpression27
         ColumnExpression28.ColumnName = "TotalTCEs"
         ColumnExpression28.Table = Table1
         Column28.Expression = ColumnExpression28
         ColumnExpression29.ColumnName = "Inweight"
         ColumnExpression29.Table = Table1
         Column29.Expression = ColumnExpression29
         ColumnExpression30.ColumnName = "FruitTipped"
         ColumnExpression30.Table = Table1
         Column30.Expression = ColumnExpression30
         ColumnExpression31.ColumnName = "MMCount"
         ColumnExpression31.Table = Table1
         Column31.Expression = ColumnExpression31
         ColumnExpression32.ColumnName = "MMCountMin"
         ColumnExpression32.Table = Table1
         Column32.Expression = ColumnExpression32
         ColumnExpression33.ColumnName = "PalletID"
         ColumnExpression33.Table = Table1
         Column33.Expression = ColumnExpression33
         ColumnExpression34.ColumnName = "FruitPerPack"
         ColumnExpression34.Table = Table1
         Column34.Expression = ColumnExpression34
         ColumnExpression35.ColumnName = "ProductCode"
         ColumnExpression35.Table = Table1
         Column35.Expression = ColumnExpression35
         ColumnExpression36.ColumnName = "ProductDescription"
         ColumnExpression36.Table = Table1
         Column36.Expression = ColumnExpression36
         ColumnExpression37.ColumnName = "PalletNumber"
         ColumnExpression37.Table = Table1
         Column37.Expression = ColumnExpression37
         ColumnExpression38.ColumnName = "PackedQuantity"
         ColumnExpression38.Table = Table1
         Column38.Expression = ColumnExpression38
         ColumnExpression39.ColumnName = "PackedWeight"
         ColumnExpression39.Table = Table1
         Column39.Expression = ColumnExpression39
         ColumnExpression40.ColumnName = "TCEs"
         ColumnExpression40.Table = Table1
         Column40.Expression = ColumnExpression40
         ColumnExpression41.ColumnName = "Count"
         ColumnExpression41.Table = Table1
         Column41.Expression = ColumnExpression41
         ColumnExpression42.ColumnName = "VarietyCode"
         ColumnExpression42.Table = Table1
         Column42.Expression = ColumnExpression42
         ColumnExpression43.ColumnName = "VarietyDescription"
         ColumnExpression43.Table = Table1
         Column43.Expression = ColumnExpression43
         ColumnExpression44.ColumnName = "WasteProductId"
         ColumnExpression44.Table = Table1
         Column44.Expression = ColumnExpression44
         ColumnExpression45.ColumnName = "WasteProductCode"
         ColumnExpression45.Table = Table1
         Column45.Expression = ColumnExpression45
         ColumnExpression46.ColumnName = "WasteProductDescription"
         ColumnExpression46.Table = Table1
         Column46.Expression = ColumnExpression46
         ColumnExpression47.ColumnName = "LabelTypeDescription"
         ColumnExpression47.Table = Table1
         Column47.Expression = ColumnExpression47
         ColumnExpression48.ColumnName = "RunCharge"
         ColumnExpression48.Table = Table1
         Column48.Expression = ColumnExpression48
         ColumnExpression49.ColumnName = "RunPrice"
         ColumnExpression49.Table = Table1
         Column49.Expression = ColumnExpression49
         ColumnExpression50.ColumnName = "NetBU"
         ColumnExpression50.Table = Table1
         Column50.Expression = ColumnExpression50
         ColumnExpression51.ColumnName = "PackTypeId"
         ColumnExpression51.Table = Table1
         Column51.Expression = ColumnExpression51
         ColumnExpression52.ColumnName = "PackTypeCode"
         ColumnExpression52.Table = Table1
         Column52.Expression = ColumnExpression52
         ColumnExpression53.ColumnName = "PackTypeDescription"
         ColumnExpression53.Table = Table1
         Column53.Expression = ColumnExpression53
         ColumnExpression54.ColumnName = "ItemBrandId"
         ColumnExpression54.Table = Table1
         Column54.Expression = ColumnExpression54
         ColumnExpression55.ColumnName = "ItemBrandCode"
         ColumnExpression55.Table = Table1
         Column55.Expression = ColumnExpression55
         ColumnExpression56.ColumnName = "ItemBrandDescription"
         ColumnExpression56.Table = Table1
         Column56.Expression = ColumnExpression56
         ColumnExpression57.ColumnName = "PackJobLabelDefinition"
         ColumnExpression57.Table = Table1
         Column57.Expression = ColumnExpression57
         ColumnExpression58.ColumnName = "Bushels"
         ColumnExpression58.Table = Table1
         Column58.Expression = ColumnExpression58
         ColumnExpression59.ColumnName = "GraderCode"
         ColumnExpression59.Table = Table1
         Column59.Expression = ColumnExpression59
         ColumnExpression60.ColumnName = "GraderDescription"
         ColumnExpression60.Table = Table1
         Column60.Expression = ColumnExpression60
         ColumnExpression61.ColumnName = "ProductColourCode"
         ColumnExpression61.Table = Table1
         Column61.Expression = ColumnExpression61
         ColumnExpression62.ColumnName = "ProductColourDescription"
         ColumnExpression62.Table = Table1
         Column62.Expression = ColumnExpression62
         ColumnExpression63.ColumnName = "PalletIndicatorCode"
         ColumnExpression63.Table = Table1
         Column63.Expression = ColumnExpression63
         SelectQuery1.Columns.Add(Column1)
         SelectQuery1.Columns.Add(Column2)
         SelectQuery1.Columns.Add(Column3)
         SelectQuery1.Columns.Add(Column4)
         SelectQuery1.Columns.Add(Column5)
         SelectQuery1.Columns.Add(Column6)
         SelectQuery1.Columns.Add(Column7)
         SelectQuery1.Columns.Add(Column8)
         SelectQuery1.Columns.Add(Column9)
         SelectQuery1.Columns.Add(Column10)
         SelectQuery1.Columns.Add(Column11)
         SelectQuery1.Columns.Add(Column12)
         SelectQuery1.Columns.Add(Column13)
         SelectQuery1.Columns.Add(Column14)
         SelectQuery1.Columns.Add(Column15)
         SelectQuery1.Columns.Add(Column16)
         SelectQuery1.Columns.Add(Column17)
         SelectQuery1.Columns.Add(Column18)
         SelectQuery1.Columns.Add(Column19)
         SelectQuery1.Columns.Add(Column20)
         SelectQuery1.Columns.Add(Column21)
         SelectQuery1.Columns.Add(Column22)
         SelectQuery1.Columns.Add(Column23)
         SelectQuery1.Columns.Add(Column24)
         SelectQuery1.Columns.Add(Column25)
         SelectQuery1.Columns.Add(Column26)
         SelectQuery1.Columns.Add(Column27)
         SelectQuery1.Columns.Add(Column28)
         SelectQuery1.Columns.Add(Column29)
         SelectQuery1.Columns.Add(Column30)
         SelectQuery1.Columns.Add(Column31)
         SelectQuery1.Columns.Add(Column32)
         SelectQuery1.Columns.Add(Column33)
         SelectQuery1.Columns.Add(Column34)
         SelectQuery1.Columns.Add(Column35)
         SelectQuery1.Columns.Add(Column36)
         SelectQuery1.Columns.Add(Column37)
         SelectQuery1.Columns.Add(Column38)
         SelectQuery1.Columns.Add(Column39)
         SelectQuery1.Columns.Add(Column40)
         SelectQuery1.Columns.Add(Column41)
         SelectQuery1.Columns.Add(Column42)
         SelectQuery1.Columns.Add(Column43)
         SelectQuery1.Columns.Add(Column44)
         SelectQuery1.Columns.Add(Column45)
         SelectQuery1.Columns.Add(Column46)
         SelectQuery1.Columns.Add(Column47)
         SelectQuery1.Columns.Add(Column48)
         SelectQuery1.Columns.Add(Column49)
         SelectQuery1.Columns.Add(Column50)
         SelectQuery1.Columns.Add(Column51)
         SelectQuery1.Columns.Add(Column52)
         SelectQuery1.Columns.Add(Column53)
         SelectQuery1.Columns.Add(Column54)
         SelectQuery1.Columns.Add(Column55)
         SelectQuery1.Columns.Add(Column56)
         SelectQuery1.Columns.Add(Column57)
         SelectQuery1.Columns.Add(Column58)
         SelectQuery1.Columns.Add(Column59)
         SelectQuery1.Columns.Add(Column60)
         SelectQuery1.Columns.Add(Column61)
         SelectQuery1.Columns.Add(Column62)
         SelectQuery1.Columns.Add(Column63)
         SelectQuery1.Name = "vw_RunPackoutReportRice"
         SelectQuery1.Tables.Add(Table1)
         Me.SqlDataSource1.Queries.AddRange(New DevExpress.DataAccess.Sql.SqlQuery() {SelectQuery1})
         Me.SqlDataSource1.ResultSchemaSerializable = resources.GetString("SqlDataSource1.ResultSchemaSerializable")
         '
         'RunPackoutReportRicePresize
         '
         Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.PageHeader, Me.PageFooter, Me.GroupHeader1, Me.GroupHeader2, Me.GroupFooter1, Me.GroupFooter2})
         Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.SqlDataSource1})
         Me.DataMember = "vw_RunPackoutReportRice"
         Me.DataSource = Me.SqlDataSource1
         Me.Font = New System.Drawing.Font("Tahoma", 8.0!)
         Me.Landscape = True
         Me.Margins = New System.Drawing.Printing.Margins(29, 30, 12, 20)
         Me.PageHeight = 850
         Me.PageWidth = 1100
         Me.ShowPreviewMarginLines = False
         Me.ShowPrintMarginsWarning = False
         Me.Version = "20.2"
         CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
         CType(Me.RunPackoutReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
         CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents RunPackoutReportDatasource1 As DorleZa.Reporting.RunPackoutReportDatasource
    Friend WithEvents Vw_RunPackoutReportTableAdapter As DorleZa.Reporting.RunPackoutReportDatasourceTableAdapters.vw_RunPackoutReportTableAdapter
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblRunType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblStopTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblBUTipped As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalRunTime As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblBUMade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalNetBU As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSpeed As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGainLoss As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrSubPacked As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLine2 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrSubTipped As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents SqlDataSource1 As DevExpress.DataAccess.Sql.SqlDataSource
End Class
