Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorLogReport
    Inherits BaseReportLandscape

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: the following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ErrorLogReportDatasource1 = New Torvovia.Reporting.ErrorLogReportDataSource()
        Me.vw_ErrorLogTableAdapter = New Torvovia.Reporting.ErrorLogReportDataSourceTableAdapters.vw_ErrorLogTableAdapter()
        Me.DetailXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.DetailXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.DetailXrTableRowCellLogonName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellAppUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellErrorTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellMachineName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellApplicationVersion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellExceptionType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.DetailXrTableRowCellSubmitted = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1Header = New DevExpress.XtraReports.UI.GroupHeaderBand()
        Me.Group1XrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1XrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1HeaderXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1HeaderXrTableRowCellLogonName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellAppUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellErrorTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellMachineName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellApplicationVersion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellExceptionType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrTableRowCellSubmitted = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1HeaderXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.Group1Footer = New DevExpress.XtraReports.UI.GroupFooterBand()
        Me.Group1FooterXrLine = New DevExpress.XtraReports.UI.XRLine()
        Me.Group1FooterXrTable = New DevExpress.XtraReports.UI.XRTable()
        Me.Group1FooterXrTableRow = New DevExpress.XtraReports.UI.XRTableRow()
        Me.Group1FooterXrTableRowCellLogonName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellAppUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellErrorTime = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellUserName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellMachineName = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellApplicationVersion = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellExceptionType = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellErrorMessage = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellStackTraceText = New DevExpress.XtraReports.UI.XRTableCell()
        Me.Group1FooterXrTableRowCellSubmitted = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
        Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
        Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
        Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
        Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
        CType(Me.ErrorLogReportDatasource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1XrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Group1FooterXrTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable2, Me.XrTable1, Me.DetailXrTable})
        Me.Detail.HeightF = 60.70833!
        '
        'PageHeader
        '
        Me.PageHeader.HeightF = 59.0!
        Me.PageHeader.StylePriority.UseFont = False
        '
        'txtReportTitle
        '
        Me.txtReportTitle.StylePriority.UseFont = False
        Me.txtReportTitle.StylePriority.UseTextAlignment = False
        Me.txtReportTitle.Text = "Error Log Report"
        '
        'XrPageInfo1
        '
        Me.XrPageInfo1.StylePriority.UseFont = False
        Me.XrPageInfo1.StylePriority.UseTextAlignment = False
        '
        'txtDateandPrinted
        '
        Me.txtDateandPrinted.StylePriority.UseFont = False
        '
        'txtVersion
        '
        Me.txtVersion.StylePriority.UseFont = False
        Me.txtVersion.StylePriority.UseTextAlignment = False
        '
        'txtReportCriteria
        '
        Me.txtReportCriteria.StylePriority.UseFont = False
        '
        'BottomMarginBand1
        '
        Me.BottomMarginBand1.HeightF = 2.541637!
        '
        'ErrorLogReportDatasource1
        '
        Me.ErrorLogReportDatasource1.DataSetName = "ErrorLogReportDatasource"
        Me.ErrorLogReportDatasource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'vw_ErrorLogTableAdapter
        '
        Me.vw_ErrorLogTableAdapter.ClearBeforeFill = True
        '
        'DetailXrTable
        '
        Me.DetailXrTable.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.DetailXrTable.Name = "DetailXrTable"
        Me.DetailXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.DetailXrTableRow})
        Me.DetailXrTable.SizeF = New System.Drawing.SizeF(742.0417!, 17.0!)
        '
        'DetailXrTableRow
        '
        Me.DetailXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.DetailXrTableRowCellLogonName, Me.DetailXrTableRowCellAppUserName, Me.DetailXrTableRowCellErrorTime, Me.DetailXrTableRowCellUserName, Me.DetailXrTableRowCellMachineName, Me.DetailXrTableRowCellApplicationVersion, Me.DetailXrTableRowCellExceptionType, Me.DetailXrTableRowCellSubmitted})
        Me.DetailXrTableRow.Name = "DetailXrTableRow"
        Me.DetailXrTableRow.Weight = 1.0R
        '
        'DetailXrTableRowCellLogonName
        '
        Me.DetailXrTableRowCellLogonName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.LogonName")})
        Me.DetailXrTableRowCellLogonName.Name = "DetailXrTableRowCellLogonName"
        Me.DetailXrTableRowCellLogonName.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellLogonName.Text = "DetailXrTableRowCellLogonName"
        Me.DetailXrTableRowCellLogonName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellLogonName.Weight = 0.828641961368625R
        '
        'DetailXrTableRowCellAppUserName
        '
        Me.DetailXrTableRowCellAppUserName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.AppUserName")})
        Me.DetailXrTableRowCellAppUserName.Name = "DetailXrTableRowCellAppUserName"
        Me.DetailXrTableRowCellAppUserName.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellAppUserName.Text = "DetailXrTableRowCellAppUserName"
        Me.DetailXrTableRowCellAppUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellAppUserName.Weight = 0.7271754824801158R
        '
        'DetailXrTableRowCellErrorTime
        '
        Me.DetailXrTableRowCellErrorTime.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.ErrorTime", "{0:dd/MM/yyyy}")})
        Me.DetailXrTableRowCellErrorTime.Name = "DetailXrTableRowCellErrorTime"
        Me.DetailXrTableRowCellErrorTime.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellErrorTime.Text = "DetailXrTableRowCellErrorTime"
        Me.DetailXrTableRowCellErrorTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.DetailXrTableRowCellErrorTime.Weight = 0.6106772512158392R
        '
        'DetailXrTableRowCellUserName
        '
        Me.DetailXrTableRowCellUserName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.UserName")})
        Me.DetailXrTableRowCellUserName.Name = "DetailXrTableRowCellUserName"
        Me.DetailXrTableRowCellUserName.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellUserName.Text = "DetailXrTableRowCellUserName"
        Me.DetailXrTableRowCellUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellUserName.Weight = 0.4335053049354202R
        '
        'DetailXrTableRowCellMachineName
        '
        Me.DetailXrTableRowCellMachineName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.MachineName")})
        Me.DetailXrTableRowCellMachineName.Name = "DetailXrTableRowCellMachineName"
        Me.DetailXrTableRowCellMachineName.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellMachineName.Text = "DetailXrTableRowCellMachineName"
        Me.DetailXrTableRowCellMachineName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellMachineName.Weight = 0.7746953733970547R
        '
        'DetailXrTableRowCellApplicationVersion
        '
        Me.DetailXrTableRowCellApplicationVersion.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.ApplicationVersion")})
        Me.DetailXrTableRowCellApplicationVersion.Name = "DetailXrTableRowCellApplicationVersion"
        Me.DetailXrTableRowCellApplicationVersion.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellApplicationVersion.Text = "DetailXrTableRowCellApplicationVersion"
        Me.DetailXrTableRowCellApplicationVersion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellApplicationVersion.Weight = 1.0410312798775916R
        '
        'DetailXrTableRowCellExceptionType
        '
        Me.DetailXrTableRowCellExceptionType.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.ExceptionType")})
        Me.DetailXrTableRowCellExceptionType.Name = "DetailXrTableRowCellExceptionType"
        Me.DetailXrTableRowCellExceptionType.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellExceptionType.Text = "DetailXrTableRowCellExceptionType"
        Me.DetailXrTableRowCellExceptionType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.DetailXrTableRowCellExceptionType.Weight = 1.365976589788011R
        '
        'DetailXrTableRowCellSubmitted
        '
        Me.DetailXrTableRowCellSubmitted.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.Submitted")})
        Me.DetailXrTableRowCellSubmitted.Name = "DetailXrTableRowCellSubmitted"
        Me.DetailXrTableRowCellSubmitted.StylePriority.UseTextAlignment = False
        Me.DetailXrTableRowCellSubmitted.Text = "DetailXrTableRowCellSubmitted"
        Me.DetailXrTableRowCellSubmitted.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.DetailXrTableRowCellSubmitted.Weight = 0.9109422005751837R
        '
        'Group1Header
        '
        Me.Group1Header.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Group1XrTable, Me.Group1HeaderXrTable, Me.Group1HeaderXrLine, Me.XrLabel1, Me.XrLabel2})
        Me.Group1Header.HeightF = 98.29166!
        Me.Group1Header.KeepTogether = True
        Me.Group1Header.Name = "Group1Header"
        '
        'Group1XrTable
        '
        Me.Group1XrTable.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.Group1XrTable.Name = "Group1XrTable"
        Me.Group1XrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1XrTableRow})
        Me.Group1XrTable.SizeF = New System.Drawing.SizeF(742.0417!, 17.0!)
        '
        'Group1XrTableRow
        '
        Me.Group1XrTableRow.Name = "Group1XrTableRow"
        Me.Group1XrTableRow.Weight = 1.0R
        '
        'Group1HeaderXrTable
        '
        Me.Group1HeaderXrTable.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 20.0!)
        Me.Group1HeaderXrTable.Name = "Group1HeaderXrTable"
        Me.Group1HeaderXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1HeaderXrTableRow})
        Me.Group1HeaderXrTable.SizeF = New System.Drawing.SizeF(742.0417!, 34.0!)
        '
        'Group1HeaderXrTableRow
        '
        Me.Group1HeaderXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1HeaderXrTableRowCellLogonName, Me.Group1HeaderXrTableRowCellAppUserName, Me.Group1HeaderXrTableRowCellErrorTime, Me.Group1HeaderXrTableRowCellUserName, Me.Group1HeaderXrTableRowCellMachineName, Me.Group1HeaderXrTableRowCellApplicationVersion, Me.Group1HeaderXrTableRowCellExceptionType, Me.Group1HeaderXrTableRowCellSubmitted})
        Me.Group1HeaderXrTableRow.Name = "Group1HeaderXrTableRow"
        Me.Group1HeaderXrTableRow.Weight = 1.0R
        '
        'Group1HeaderXrTableRowCellLogonName
        '
        Me.Group1HeaderXrTableRowCellLogonName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellLogonName.Name = "Group1HeaderXrTableRowCellLogonName"
        Me.Group1HeaderXrTableRowCellLogonName.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellLogonName.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellLogonName.Text = "Logon Name"
        Me.Group1HeaderXrTableRowCellLogonName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellLogonName.Weight = 1.0226086162737322R
        '
        'Group1HeaderXrTableRowCellAppUserName
        '
        Me.Group1HeaderXrTableRowCellAppUserName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellAppUserName.Name = "Group1HeaderXrTableRowCellAppUserName"
        Me.Group1HeaderXrTableRowCellAppUserName.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellAppUserName.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellAppUserName.Text = "App User Name"
        Me.Group1HeaderXrTableRowCellAppUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellAppUserName.Weight = 0.897391208488553R
        '
        'Group1HeaderXrTableRowCellErrorTime
        '
        Me.Group1HeaderXrTableRowCellErrorTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellErrorTime.Name = "Group1HeaderXrTableRowCellErrorTime"
        Me.Group1HeaderXrTableRowCellErrorTime.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellErrorTime.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellErrorTime.Text = "Error Time"
        Me.Group1HeaderXrTableRowCellErrorTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellErrorTime.Weight = 0.7536231506797286R
        '
        'Group1HeaderXrTableRowCellUserName
        '
        Me.Group1HeaderXrTableRowCellUserName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellUserName.Name = "Group1HeaderXrTableRowCellUserName"
        Me.Group1HeaderXrTableRowCellUserName.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellUserName.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellUserName.Text = "User Name"
        Me.Group1HeaderXrTableRowCellUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellUserName.Weight = 0.5263767219425804R
        '
        'Group1HeaderXrTableRowCellMachineName
        '
        Me.Group1HeaderXrTableRowCellMachineName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellMachineName.Name = "Group1HeaderXrTableRowCellMachineName"
        Me.Group1HeaderXrTableRowCellMachineName.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellMachineName.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellMachineName.Text = "Machine Name"
        Me.Group1HeaderXrTableRowCellMachineName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellMachineName.Weight = 0.9646380525533952R
        '
        'Group1HeaderXrTableRowCellApplicationVersion
        '
        Me.Group1HeaderXrTableRowCellApplicationVersion.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellApplicationVersion.Name = "Group1HeaderXrTableRowCellApplicationVersion"
        Me.Group1HeaderXrTableRowCellApplicationVersion.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellApplicationVersion.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellApplicationVersion.Text = "Application Version"
        Me.Group1HeaderXrTableRowCellApplicationVersion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellApplicationVersion.Weight = 1.2847127286221491R
        '
        'Group1HeaderXrTableRowCellExceptionType
        '
        Me.Group1HeaderXrTableRowCellExceptionType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellExceptionType.Name = "Group1HeaderXrTableRowCellExceptionType"
        Me.Group1HeaderXrTableRowCellExceptionType.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellExceptionType.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellExceptionType.Text = "Exception Type"
        Me.Group1HeaderXrTableRowCellExceptionType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellExceptionType.Weight = 1.685721437928923R
        '
        'Group1HeaderXrTableRowCellSubmitted
        '
        Me.Group1HeaderXrTableRowCellSubmitted.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group1HeaderXrTableRowCellSubmitted.Name = "Group1HeaderXrTableRowCellSubmitted"
        Me.Group1HeaderXrTableRowCellSubmitted.StylePriority.UseFont = False
        Me.Group1HeaderXrTableRowCellSubmitted.StylePriority.UseTextAlignment = False
        Me.Group1HeaderXrTableRowCellSubmitted.Text = "Submitted"
        Me.Group1HeaderXrTableRowCellSubmitted.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        Me.Group1HeaderXrTableRowCellSubmitted.Weight = 1.1241729732557992R
        '
        'Group1HeaderXrLine
        '
        Me.Group1HeaderXrLine.LocationFloat = New DevExpress.Utils.PointFloat(9.999998!, 90.29166!)
        Me.Group1HeaderXrLine.Name = "Group1HeaderXrLine"
        Me.Group1HeaderXrLine.SizeF = New System.Drawing.SizeF(1091.0!, 8.0!)
        '
        'Group1Footer
        '
        Me.Group1Footer.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Group1FooterXrLine, Me.Group1FooterXrTable})
        Me.Group1Footer.HeightF = 32.0!
        Me.Group1Footer.Name = "Group1Footer"
        '
        'Group1FooterXrLine
        '
        Me.Group1FooterXrLine.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 0.0!)
        Me.Group1FooterXrLine.Name = "Group1FooterXrLine"
        Me.Group1FooterXrLine.SizeF = New System.Drawing.SizeF(1091.0!, 8.0!)
        '
        'Group1FooterXrTable
        '
        Me.Group1FooterXrTable.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 8.0!)
        Me.Group1FooterXrTable.Name = "Group1FooterXrTable"
        Me.Group1FooterXrTable.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.Group1FooterXrTableRow})
        Me.Group1FooterXrTable.SizeF = New System.Drawing.SizeF(1091.0!, 17.0!)
        '
        'Group1FooterXrTableRow
        '
        Me.Group1FooterXrTableRow.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.Group1FooterXrTableRowCellLogonName, Me.Group1FooterXrTableRowCellAppUserName, Me.Group1FooterXrTableRowCellErrorTime, Me.Group1FooterXrTableRowCellUserName, Me.Group1FooterXrTableRowCellMachineName, Me.Group1FooterXrTableRowCellApplicationVersion, Me.Group1FooterXrTableRowCellExceptionType, Me.Group1FooterXrTableRowCellErrorMessage, Me.Group1FooterXrTableRowCellStackTraceText, Me.Group1FooterXrTableRowCellSubmitted})
        Me.Group1FooterXrTableRow.Name = "Group1FooterXrTableRow"
        Me.Group1FooterXrTableRow.Weight = 1.0R
        '
        'Group1FooterXrTableRowCellLogonName
        '
        Me.Group1FooterXrTableRowCellLogonName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.LogonName")})
        Me.Group1FooterXrTableRowCellLogonName.Name = "Group1FooterXrTableRowCellLogonName"
        Me.Group1FooterXrTableRowCellLogonName.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellLogonName.Text = "Group1FooterXrTableRowCellLogonName"
        Me.Group1FooterXrTableRowCellLogonName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellLogonName.Visible = False
        Me.Group1FooterXrTableRowCellLogonName.Weight = 0.65R
        '
        'Group1FooterXrTableRowCellAppUserName
        '
        Me.Group1FooterXrTableRowCellAppUserName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.AppUserName")})
        Me.Group1FooterXrTableRowCellAppUserName.Name = "Group1FooterXrTableRowCellAppUserName"
        Me.Group1FooterXrTableRowCellAppUserName.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellAppUserName.Text = "Group1FooterXrTableRowCellAppUserName"
        Me.Group1FooterXrTableRowCellAppUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellAppUserName.Visible = False
        Me.Group1FooterXrTableRowCellAppUserName.Weight = 0.65R
        '
        'Group1FooterXrTableRowCellErrorTime
        '
        Me.Group1FooterXrTableRowCellErrorTime.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.ErrorTime")})
        Me.Group1FooterXrTableRowCellErrorTime.Name = "Group1FooterXrTableRowCellErrorTime"
        Me.Group1FooterXrTableRowCellErrorTime.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellErrorTime.Text = "Group1FooterXrTableRowCellErrorTime"
        Me.Group1FooterXrTableRowCellErrorTime.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight
        Me.Group1FooterXrTableRowCellErrorTime.Visible = False
        Me.Group1FooterXrTableRowCellErrorTime.Weight = 0.65R
        '
        'Group1FooterXrTableRowCellUserName
        '
        Me.Group1FooterXrTableRowCellUserName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.UserName")})
        Me.Group1FooterXrTableRowCellUserName.Name = "Group1FooterXrTableRowCellUserName"
        Me.Group1FooterXrTableRowCellUserName.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellUserName.Text = "Group1FooterXrTableRowCellUserName"
        Me.Group1FooterXrTableRowCellUserName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellUserName.Visible = False
        Me.Group1FooterXrTableRowCellUserName.Weight = 0.65R
        '
        'Group1FooterXrTableRowCellMachineName
        '
        Me.Group1FooterXrTableRowCellMachineName.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.MachineName")})
        Me.Group1FooterXrTableRowCellMachineName.Name = "Group1FooterXrTableRowCellMachineName"
        Me.Group1FooterXrTableRowCellMachineName.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellMachineName.Text = "Group1FooterXrTableRowCellMachineName"
        Me.Group1FooterXrTableRowCellMachineName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellMachineName.Visible = False
        Me.Group1FooterXrTableRowCellMachineName.Weight = 0.65R
        '
        'Group1FooterXrTableRowCellApplicationVersion
        '
        Me.Group1FooterXrTableRowCellApplicationVersion.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.ApplicationVersion")})
        Me.Group1FooterXrTableRowCellApplicationVersion.Name = "Group1FooterXrTableRowCellApplicationVersion"
        Me.Group1FooterXrTableRowCellApplicationVersion.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellApplicationVersion.Text = "Group1FooterXrTableRowCellApplicationVersion"
        Me.Group1FooterXrTableRowCellApplicationVersion.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellApplicationVersion.Visible = False
        Me.Group1FooterXrTableRowCellApplicationVersion.Weight = 0.65R
        '
        'Group1FooterXrTableRowCellExceptionType
        '
        Me.Group1FooterXrTableRowCellExceptionType.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.ExceptionType")})
        Me.Group1FooterXrTableRowCellExceptionType.Name = "Group1FooterXrTableRowCellExceptionType"
        Me.Group1FooterXrTableRowCellExceptionType.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellExceptionType.Text = "Group1FooterXrTableRowCellExceptionType"
        Me.Group1FooterXrTableRowCellExceptionType.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellExceptionType.Visible = False
        Me.Group1FooterXrTableRowCellExceptionType.Weight = 1.1092391304347826R
        '
        'Group1FooterXrTableRowCellErrorMessage
        '
        Me.Group1FooterXrTableRowCellErrorMessage.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.ErrorMessage")})
        Me.Group1FooterXrTableRowCellErrorMessage.Name = "Group1FooterXrTableRowCellErrorMessage"
        Me.Group1FooterXrTableRowCellErrorMessage.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellErrorMessage.Text = "Group1FooterXrTableRowCellErrorMessage"
        Me.Group1FooterXrTableRowCellErrorMessage.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellErrorMessage.Visible = False
        Me.Group1FooterXrTableRowCellErrorMessage.Weight = 3.252355877420177R
        '
        'Group1FooterXrTableRowCellStackTraceText
        '
        Me.Group1FooterXrTableRowCellStackTraceText.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.StackTraceText")})
        Me.Group1FooterXrTableRowCellStackTraceText.Name = "Group1FooterXrTableRowCellStackTraceText"
        Me.Group1FooterXrTableRowCellStackTraceText.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellStackTraceText.Text = "Group1FooterXrTableRowCellStackTraceText"
        Me.Group1FooterXrTableRowCellStackTraceText.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
        Me.Group1FooterXrTableRowCellStackTraceText.Visible = False
        Me.Group1FooterXrTableRowCellStackTraceText.Weight = 2.9523183806046203R
        '
        'Group1FooterXrTableRowCellSubmitted
        '
        Me.Group1FooterXrTableRowCellSubmitted.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.Submitted")})
        Me.Group1FooterXrTableRowCellSubmitted.Name = "Group1FooterXrTableRowCellSubmitted"
        Me.Group1FooterXrTableRowCellSubmitted.StylePriority.UseTextAlignment = False
        Me.Group1FooterXrTableRowCellSubmitted.Text = "Group1FooterXrTableRowCellSubmitted"
        Me.Group1FooterXrTableRowCellSubmitted.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
        Me.Group1FooterXrTableRowCellSubmitted.Visible = False
        Me.Group1FooterXrTableRowCellSubmitted.Weight = 1.1191273299507474R
        '
        'XrTable1
        '
        Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 17.00001!)
        Me.XrTable1.Name = "XrTable1"
        Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1})
        Me.XrTable1.SizeF = New System.Drawing.SizeF(1091.0!, 17.70833!)
        '
        'XrTableRow1
        '
        Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1})
        Me.XrTableRow1.Name = "XrTableRow1"
        Me.XrTableRow1.Weight = 1.0R
        '
        'XrTableCell1
        '
        Me.XrTableCell1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.ErrorMessage")})
        Me.XrTableCell1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTableCell1.Name = "XrTableCell1"
        Me.XrTableCell1.StylePriority.UseFont = False
        Me.XrTableCell1.Text = "XrTableCellErrMsg"
        Me.XrTableCell1.Weight = 3.0R
        '
        'XrTable2
        '
        Me.XrTable2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(8.0!, 34.70834!)
        Me.XrTable2.Name = "XrTable2"
        Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow2})
        Me.XrTable2.SizeF = New System.Drawing.SizeF(1092.0!, 17.70833!)
        Me.XrTable2.StylePriority.UseFont = False
        '
        'XrTableRow2
        '
        Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell2})
        Me.XrTableRow2.Name = "XrTableRow2"
        Me.XrTableRow2.Weight = 1.0R
        '
        'XrTableCell2
        '
        Me.XrTableCell2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_ErrorLog.StackTraceText")})
        Me.XrTableCell2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.XrTableCell2.Name = "XrTableCell2"
        Me.XrTableCell2.StylePriority.UseForeColor = False
        Me.XrTableCell2.Text = "XrTableCellStackTrace"
        Me.XrTableCell2.Weight = 3.0R
        '
        'XrLabel1
        '
        Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(9.999998!, 54.0!)
        Me.XrLabel1.Name = "XrLabel1"
        Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel1.SizeF = New System.Drawing.SizeF(100.0!, 17.70833!)
        Me.XrLabel1.StylePriority.UseFont = False
        Me.XrLabel1.Text = "Err Message:"
        '
        'XrLabel2
        '
        Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.XrLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(9.999998!, 72.58333!)
        Me.XrLabel2.Name = "XrLabel2"
        Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
        Me.XrLabel2.SizeF = New System.Drawing.SizeF(100.0!, 17.70833!)
        Me.XrLabel2.StylePriority.UseFont = False
        Me.XrLabel2.StylePriority.UseForeColor = False
        Me.XrLabel2.Text = "Stack Trace:"
        '
        'ErrorLogReport
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.Group1Footer, Me.Group1Header, Me.PageFooter, Me.TopMarginBand1, Me.BottomMarginBand1})
        Me.DataAdapter = Me.vw_ErrorLogTableAdapter
        Me.DataMember = "vw_ErrorLog"
        Me.DataSource = Me.ErrorLogReportDatasource1
        Me.Margins = New System.Drawing.Printing.Margins(30, 30, 25, 3)
        Me.ReportTitle = "Error Log Report"
        Me.Version = "11.1"
        Me.Controls.SetChildIndex(Me.BottomMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.TopMarginBand1, 0)
        Me.Controls.SetChildIndex(Me.PageFooter, 0)
        Me.Controls.SetChildIndex(Me.Group1Header, 0)
        Me.Controls.SetChildIndex(Me.Group1Footer, 0)
        Me.Controls.SetChildIndex(Me.PageHeader, 0)
        Me.Controls.SetChildIndex(Me.Detail, 0)
        CType(Me.ErrorLogReportDatasource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DetailXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group1XrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group1HeaderXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Group1FooterXrTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents ErrorLogReportDatasource1 As ErrorLogReportDataSource
    Friend WithEvents vw_ErrorLogTableAdapter As ErrorLogReportDataSourceTableAdapters.vw_ErrorLogTableAdapter
    Friend WithEvents DetailXrTable As XRTable
    Friend WithEvents DetailXrTableRow As XRTableRow
    Friend WithEvents DetailXrTableRowCellLogonName As XRTableCell
    Friend WithEvents DetailXrTableRowCellAppUserName As XRTableCell
    Friend WithEvents DetailXrTableRowCellErrorTime As XRTableCell
    Friend WithEvents DetailXrTableRowCellUserName As XRTableCell
    Friend WithEvents DetailXrTableRowCellMachineName As XRTableCell
    Friend WithEvents DetailXrTableRowCellApplicationVersion As XRTableCell
    Friend WithEvents DetailXrTableRowCellExceptionType As XRTableCell
    Friend WithEvents DetailXrTableRowCellSubmitted As XRTableCell
    Friend WithEvents Group1Header As GroupHeaderBand
    Friend WithEvents Group1XrTable As XRTable
    Friend WithEvents Group1XrTableRow As XRTableRow
    Friend WithEvents Group1Footer As GroupFooterBand
    Friend WithEvents Group1HeaderXrTable As XRTable
    Friend WithEvents Group1HeaderXrTableRow As XRTableRow
    Friend WithEvents Group1HeaderXrTableRowCellLogonName As XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellAppUserName As XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellErrorTime As XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellUserName As XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellMachineName As XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellApplicationVersion As XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellExceptionType As XRTableCell
    Friend WithEvents Group1HeaderXrTableRowCellSubmitted As XRTableCell
    Friend WithEvents Group1HeaderXrLine As XRLine
    Friend WithEvents Group1FooterXrLine As XRLine
    Friend WithEvents Group1FooterXrTable As XRTable
    Friend WithEvents Group1FooterXrTableRow As XRTableRow
    Friend WithEvents Group1FooterXrTableRowCellLogonName As XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellAppUserName As XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellErrorTime As XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellUserName As XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellMachineName As XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellApplicationVersion As XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellExceptionType As XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellErrorMessage As XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellStackTraceText As XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellSubmitted As XRTableCell
    Friend WithEvents XrTable2 As XRTable
    Friend WithEvents XrTableRow2 As XRTableRow
    Friend WithEvents XrTableCell2 As XRTableCell
    Friend WithEvents XrTable1 As XRTable
    Friend WithEvents XrTableRow1 As XRTableRow
    Friend WithEvents XrTableCell1 As XRTableCell
    Friend WithEvents XrLabel1 As XRLabel
    Friend WithEvents XrLabel2 As XRLabel
End Class
