Partial Class DespatchSalesInvoiceReport
   Inherits DevExpress.XtraReports.UI.XtraReport

   'NOTE: The following procedure is required by the DevExpress Report Designer
   'It can be modified using the DevExpress Report Designer.
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim XrSummary1 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
      Dim XrSummary2 As DevExpress.XtraReports.UI.XRSummary = New DevExpress.XtraReports.UI.XRSummary()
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
      Dim Column64 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression64 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column65 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression65 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column66 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression66 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column67 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression67 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column68 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression68 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column69 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression69 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column70 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression70 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column71 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression71 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column72 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression72 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column73 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression73 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column74 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression74 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column75 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression75 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column76 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression76 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column77 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression77 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column78 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression78 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column79 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression79 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column80 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression80 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column81 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression81 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column82 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression82 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column83 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression83 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim Column84 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
      Dim ColumnExpression84 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
      Dim resources As System.ComponentModel.ComponentResourceManager = New ReportResources(GetType(DespatchSalesInvoiceReport))
      Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
      Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
      Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
      Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
      Me.lblInvoiceNumber = New DevExpress.XtraReports.UI.XRLabel()
      Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
      Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
      Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
      Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
      Me.xrCellTransportCompany = New DevExpress.XtraReports.UI.XRLabel()
      Me.lblTransportCompany = New DevExpress.XtraReports.UI.XRLabel()
      Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
      Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
      Me.XrTable3 = New DevExpress.XtraReports.UI.XRTable()
      Me.XrTableRow17 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblDestinationAddress1 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow16 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblDestinationAddress2 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow15 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblDestinationAddress3 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
      Me.XrTable2 = New DevExpress.XtraReports.UI.XRTable()
      Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell13 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell14 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow9 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell17 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.txtCertNumber = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow22 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrRowPalletSpaces = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblPalletSpaces = New DevExpress.XtraReports.UI.XRTableCell()
      Me.xrCellPalletSpaces = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRowFreightCN = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell15 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell16 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRowRequiredBy = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell18 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell19 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRowPaymentTerms = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell20 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell21 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrRowConsignNo = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblConsignNo = New DevExpress.XtraReports.UI.XRTableCell()
      Me.xrCellConsignNo = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrRowSendDate = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblSendDate = New DevExpress.XtraReports.UI.XRTableCell()
      Me.xrCellSendDate = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrrowDeliverDate = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblDeliveryDate = New DevExpress.XtraReports.UI.XRTableCell()
      Me.xrCellDeliveryDate = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow8 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblCurrencyLabel = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblCurrency = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
      Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblOrgAddress1 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblOrgAddress2 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblOrgAddress3 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblOrganisationPhone = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblOrganisationFax = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblOrganisationEmail = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow21 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell36 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblOrganisationAbnNumber = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblReportTitle = New DevExpress.XtraReports.UI.XRLabel()
      Me.lblOrganisationName = New DevExpress.XtraReports.UI.XRLabel()
      Me.pbCompanyLogo = New DevExpress.XtraReports.UI.XRPictureBox()
      Me.XrTable8 = New DevExpress.XtraReports.UI.XRTable()
      Me.XrTableRow25 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblSourceAddress1 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow26 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblSourceAddress2 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow27 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblSourceAddress3 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.ReportFooter = New DevExpress.XtraReports.UI.ReportFooterBand()
      Me.xrtTotals = New DevExpress.XtraReports.UI.XRTable()
      Me.xrtrLevies = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblLevyDescription = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblLevyValue = New DevExpress.XtraReports.UI.XRTableCell()
      Me.xrtrTransportCosts = New DevExpress.XtraReports.UI.XRTableRow()
      Me.xrtcTransportCost = New DevExpress.XtraReports.UI.XRTableCell()
      Me.xrtcTransportCostValue = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableRow20 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell38 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell39 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblGSTAmount = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblGst = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTable9 = New DevExpress.XtraReports.UI.XRTable()
      Me.XrTableRow24 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell43 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell44 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblTotalGSTAmount = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblTotalInclGst = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTable6 = New DevExpress.XtraReports.UI.XRTable()
      Me.XrTableRow19 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblTotalQuantityLabel = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblTotalQuantity = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell33 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblTotalPrice = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrLine1 = New DevExpress.XtraReports.UI.XRLine()
      Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
      Me.XrTable4 = New DevExpress.XtraReports.UI.XRTable()
      Me.XrTableRow13 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell25 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell26 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
      Me.tblFooterText = New DevExpress.XtraReports.UI.XRTable()
      Me.XrTableRow28 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.lblFooterText = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrPageInfo1 = New DevExpress.XtraReports.UI.XRPageInfo()
      Me.GroupHeader1 = New DevExpress.XtraReports.UI.GroupHeaderBand()
      Me.XrTable5 = New DevExpress.XtraReports.UI.XRTable()
      Me.XrTableRow18 = New DevExpress.XtraReports.UI.XRTableRow()
      Me.XrTableCell30 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell27 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.XrTableCell28 = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblRowUnitPrice = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblRowGst = New DevExpress.XtraReports.UI.XRTableCell()
      Me.lblRowTotalPrice = New DevExpress.XtraReports.UI.XRTableCell()
      Me.DespatchSalesInvoiceDataSource1 = New DorleZa.Reporting.DespatchSalesInvoiceDataSource()
      Me.Vw_DespatchSalesInvoiceTableAdapter = New DorleZa.Reporting.DespatchSalesInvoiceDataSourceTableAdapters.vw_DespatchSalesInvoiceTableAdapter()
      Me.SqlDataSource2 = New DevExpress.DataAccess.Sql.SqlDataSource(Me.components)
      CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.XrTable8, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.xrtTotals, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.XrTable9, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.XrTable6, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.tblFooterText, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.DespatchSalesInvoiceDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
      '
      'Detail
      '
      Me.Detail.HeightF = 0.0!
      Me.Detail.Name = "Detail"
      Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
      Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
      '
      'TopMargin
      '
      Me.TopMargin.HeightF = 20.0!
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
      'ReportHeader
      '
      Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.lblInvoiceNumber, Me.XrLabel9, Me.XrLabel8, Me.XrLabel7, Me.XrLabel6, Me.xrCellTransportCompany, Me.lblTransportCompany, Me.XrLabel3, Me.XrLabel2, Me.XrTable3, Me.XrLabel1, Me.XrTable2, Me.XrTable1, Me.lblReportTitle, Me.lblOrganisationName, Me.pbCompanyLogo, Me.XrTable8})
      Me.ReportHeader.HeightF = 411.4583!
      Me.ReportHeader.Name = "ReportHeader"
      '
      'lblInvoiceNumber
      '
      Me.lblInvoiceNumber.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.lblInvoiceNumber.LocationFloat = New DevExpress.Utils.PointFloat(353.125!, 90.25896!)
      Me.lblInvoiceNumber.Name = "lblInvoiceNumber"
      Me.lblInvoiceNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
      Me.lblInvoiceNumber.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
      Me.lblInvoiceNumber.StylePriority.UseFont = False
      Me.lblInvoiceNumber.StylePriority.UseTextAlignment = False
      Me.lblInvoiceNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrLabel9
      '
      Me.XrLabel9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(253.125!, 90.25896!)
      Me.XrLabel9.Name = "XrLabel9"
      Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
      Me.XrLabel9.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
      Me.XrLabel9.StylePriority.UseFont = False
      Me.XrLabel9.StylePriority.UseTextAlignment = False
      Me.XrLabel9.Text = "Invoice No:"
      Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrLabel8
      '
      Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(0.0001192093!, 240.1124!)
      Me.XrLabel8.Name = "XrLabel8"
      Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(3, 2, 0, 0, 100.0!)
      Me.XrLabel8.SizeF = New System.Drawing.SizeF(37.5!, 17.99995!)
      Me.XrLabel8.StylePriority.UsePadding = False
      Me.XrLabel8.StylePriority.UseTextAlignment = False
      Me.XrLabel8.Text = "ABN:"
      Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrLabel7
      '
      Me.XrLabel7.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.GstRegistrationNo")})
      Me.XrLabel7.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(37.50013!, 240.1124!)
      Me.XrLabel7.Name = "XrLabel7"
      Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
      Me.XrLabel7.SizeF = New System.Drawing.SizeF(427.0833!, 17.99998!)
      Me.XrLabel7.StylePriority.UseFont = False
      Me.XrLabel7.StylePriority.UseTextAlignment = False
      Me.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrLabel6
      '
      Me.XrLabel6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.DestinationDescription")})
      Me.XrLabel6.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(16.74996!, 160.6875!)
      Me.XrLabel6.Name = "XrLabel6"
      Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
      Me.XrLabel6.SizeF = New System.Drawing.SizeF(464.5833!, 18.0!)
      Me.XrLabel6.StylePriority.UseFont = False
      Me.XrLabel6.StylePriority.UseTextAlignment = False
      Me.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'xrCellTransportCompany
      '
      Me.xrCellTransportCompany.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.TransportCompanyDescription")})
      Me.xrCellTransportCompany.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.xrCellTransportCompany.LocationFloat = New DevExpress.Utils.PointFloat(142.7082!, 374.9374!)
      Me.xrCellTransportCompany.Name = "xrCellTransportCompany"
      Me.xrCellTransportCompany.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
      Me.xrCellTransportCompany.SizeF = New System.Drawing.SizeF(339.5833!, 23.0!)
      Me.xrCellTransportCompany.StylePriority.UseFont = False
      Me.xrCellTransportCompany.StylePriority.UseTextAlignment = False
      Me.xrCellTransportCompany.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'lblTransportCompany
      '
      Me.lblTransportCompany.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.lblTransportCompany.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 374.9374!)
      Me.lblTransportCompany.Name = "lblTransportCompany"
      Me.lblTransportCompany.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 6, 0, 0, 100.0!)
      Me.lblTransportCompany.SizeF = New System.Drawing.SizeF(142.7083!, 23.0!)
      Me.lblTransportCompany.StylePriority.UseFont = False
      Me.lblTransportCompany.StylePriority.UsePadding = False
      Me.lblTransportCompany.StylePriority.UseTextAlignment = False
      Me.lblTransportCompany.Text = "Transport Company:"
      Me.lblTransportCompany.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      '
      'XrLabel3
      '
      Me.XrLabel3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.SourceFacilityDestination")})
      Me.XrLabel3.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 288.8959!)
      Me.XrLabel3.Name = "XrLabel3"
      Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
      Me.XrLabel3.SizeF = New System.Drawing.SizeF(464.5833!, 18.0!)
      Me.XrLabel3.StylePriority.UseFont = False
      Me.XrLabel3.StylePriority.UseTextAlignment = False
      Me.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrLabel2
      '
      Me.XrLabel2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(16.74997!, 264.8958!)
      Me.XrLabel2.Name = "XrLabel2"
      Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 6, 0, 0, 100.0!)
      Me.XrLabel2.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
      Me.XrLabel2.StylePriority.UseFont = False
      Me.XrLabel2.StylePriority.UsePadding = False
      Me.XrLabel2.StylePriority.UseTextAlignment = False
      Me.XrLabel2.Text = "Origin:"
      Me.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrTable3
      '
      Me.XrTable3.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.XrTable3.LocationFloat = New DevExpress.Utils.PointFloat(0.0001192093!, 179.6875!)
      Me.XrTable3.Name = "XrTable3"
      Me.XrTable3.Padding = New DevExpress.XtraPrinting.PaddingInfo(3, 0, 0, 0, 100.0!)
      Me.XrTable3.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow17, Me.XrTableRow16, Me.XrTableRow15})
      Me.XrTable3.SizeF = New System.Drawing.SizeF(464.5833!, 60.425!)
      Me.XrTable3.StylePriority.UseFont = False
      Me.XrTable3.StylePriority.UsePadding = False
      Me.XrTable3.StylePriority.UseTextAlignment = False
      Me.XrTable3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrTableRow17
      '
      Me.XrTableRow17.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblDestinationAddress1})
      Me.XrTableRow17.Name = "XrTableRow17"
      Me.XrTableRow17.Weight = 1.0R
      '
      'lblDestinationAddress1
      '
      Me.lblDestinationAddress1.Name = "lblDestinationAddress1"
      Me.lblDestinationAddress1.Weight = 1.0R
      '
      'XrTableRow16
      '
      Me.XrTableRow16.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblDestinationAddress2})
      Me.XrTableRow16.Name = "XrTableRow16"
      Me.XrTableRow16.Weight = 1.0R
      '
      'lblDestinationAddress2
      '
      Me.lblDestinationAddress2.Name = "lblDestinationAddress2"
      Me.lblDestinationAddress2.Weight = 1.0R
      '
      'XrTableRow15
      '
      Me.XrTableRow15.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblDestinationAddress3})
      Me.XrTableRow15.Name = "XrTableRow15"
      Me.XrTableRow15.Weight = 1.0R
      '
      'lblDestinationAddress3
      '
      Me.lblDestinationAddress3.Name = "lblDestinationAddress3"
      Me.lblDestinationAddress3.Weight = 1.0R
      '
      'XrLabel1
      '
      Me.XrLabel1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 137.6875!)
      Me.XrLabel1.Name = "XrLabel1"
      Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
      Me.XrLabel1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
      Me.XrLabel1.StylePriority.UseFont = False
      Me.XrLabel1.StylePriority.UseTextAlignment = False
      Me.XrLabel1.Text = "Destination:"
      Me.XrLabel1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrTable2
      '
      Me.XrTable2.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.XrTable2.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.XrTable2.LocationFloat = New DevExpress.Utils.PointFloat(496.4167!, 178.376!)
      Me.XrTable2.Name = "XrTable2"
      Me.XrTable2.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow7, Me.XrTableRow9, Me.XrTableRow22, Me.XrRowPalletSpaces, Me.XrTableRowFreightCN, Me.XrTableRowRequiredBy, Me.XrTableRowPaymentTerms, Me.XrRowConsignNo, Me.XrRowSendDate, Me.XrrowDeliverDate, Me.XrTableRow8})
      Me.XrTable2.SizeF = New System.Drawing.SizeF(290.5833!, 227.8572!)
      Me.XrTable2.StylePriority.UseBorders = False
      Me.XrTable2.StylePriority.UseFont = False
      '
      'XrTableRow7
      '
      Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell13, Me.XrTableCell14})
      Me.XrTableRow7.Name = "XrTableRow7"
      Me.XrTableRow7.Weight = 1.0R
      '
      'XrTableCell13
      '
      Me.XrTableCell13.Name = "XrTableCell13"
      Me.XrTableCell13.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.XrTableCell13.StylePriority.UsePadding = False
      Me.XrTableCell13.StylePriority.UseTextAlignment = False
      Me.XrTableCell13.Text = "Vendor No:"
      Me.XrTableCell13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell13.Weight = 0.6784009679224526R
      '
      'XrTableCell14
      '
      Me.XrTableCell14.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.VendorNumber")})
      Me.XrTableCell14.Name = "XrTableCell14"
      Me.XrTableCell14.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.XrTableCell14.StylePriority.UsePadding = False
      Me.XrTableCell14.StylePriority.UseTextAlignment = False
      Me.XrTableCell14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.XrTableCell14.Weight = 1.2863827934326226R
      '
      'XrTableRow9
      '
      Me.XrTableRow9.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell17, Me.txtCertNumber})
      Me.XrTableRow9.Name = "XrTableRow9"
      Me.XrTableRow9.Weight = 1.0R
      '
      'XrTableCell17
      '
      Me.XrTableCell17.Name = "XrTableCell17"
      Me.XrTableCell17.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.XrTableCell17.StylePriority.UsePadding = False
      Me.XrTableCell17.StylePriority.UseTextAlignment = False
      Me.XrTableCell17.Text = "Certificate No:"
      Me.XrTableCell17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell17.Weight = 0.6784009679224526R
      '
      'txtCertNumber
      '
      Me.txtCertNumber.Name = "txtCertNumber"
      Me.txtCertNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.txtCertNumber.StylePriority.UsePadding = False
      Me.txtCertNumber.StylePriority.UseTextAlignment = False
      Me.txtCertNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.txtCertNumber.Weight = 1.2863827934326226R
      '
      'XrTableRow22
      '
      Me.XrTableRow22.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell10, Me.XrTableCell12})
      Me.XrTableRow22.Name = "XrTableRow22"
      Me.XrTableRow22.Weight = 1.0R
      '
      'XrTableCell10
      '
      Me.XrTableCell10.Name = "XrTableCell10"
      Me.XrTableCell10.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.XrTableCell10.StylePriority.UsePadding = False
      Me.XrTableCell10.StylePriority.UseTextAlignment = False
      Me.XrTableCell10.Text = "Order No:"
      Me.XrTableCell10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell10.Weight = 0.6784009679224526R
      '
      'XrTableCell12
      '
      Me.XrTableCell12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.PONumber")})
      Me.XrTableCell12.Name = "XrTableCell12"
      Me.XrTableCell12.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.XrTableCell12.StylePriority.UsePadding = False
      Me.XrTableCell12.StylePriority.UseTextAlignment = False
      Me.XrTableCell12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.XrTableCell12.Weight = 1.2863827934326226R
      '
      'XrRowPalletSpaces
      '
      Me.XrRowPalletSpaces.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblPalletSpaces, Me.xrCellPalletSpaces})
      Me.XrRowPalletSpaces.Name = "XrRowPalletSpaces"
      Me.XrRowPalletSpaces.Weight = 1.0R
      '
      'lblPalletSpaces
      '
      Me.lblPalletSpaces.Name = "lblPalletSpaces"
      Me.lblPalletSpaces.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.lblPalletSpaces.StylePriority.UsePadding = False
      Me.lblPalletSpaces.StylePriority.UseTextAlignment = False
      Me.lblPalletSpaces.Text = "Pallet Spaces:"
      Me.lblPalletSpaces.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblPalletSpaces.Weight = 0.6784009679224526R
      '
      'xrCellPalletSpaces
      '
      Me.xrCellPalletSpaces.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.PalletSpaces")})
      Me.xrCellPalletSpaces.Name = "xrCellPalletSpaces"
      Me.xrCellPalletSpaces.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.xrCellPalletSpaces.StylePriority.UsePadding = False
      Me.xrCellPalletSpaces.StylePriority.UseTextAlignment = False
      Me.xrCellPalletSpaces.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.xrCellPalletSpaces.Weight = 1.2863827934326226R
      '
      'XrTableRowFreightCN
      '
      Me.XrTableRowFreightCN.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell15, Me.XrTableCell16})
      Me.XrTableRowFreightCN.Name = "XrTableRowFreightCN"
      Me.XrTableRowFreightCN.Weight = 1.0R
      '
      'XrTableCell15
      '
      Me.XrTableCell15.Multiline = True
      Me.XrTableCell15.Name = "XrTableCell15"
      Me.XrTableCell15.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.XrTableCell15.StylePriority.UsePadding = False
      Me.XrTableCell15.StylePriority.UseTextAlignment = False
      Me.XrTableCell15.Text = "Freight C/N#:"
      Me.XrTableCell15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell15.Weight = 0.6784009679224526R
      '
      'XrTableCell16
      '
      Me.XrTableCell16.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.FreightCustomerNumber")})
      Me.XrTableCell16.Multiline = True
      Me.XrTableCell16.Name = "XrTableCell16"
      Me.XrTableCell16.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.XrTableCell16.StylePriority.UsePadding = False
      Me.XrTableCell16.StylePriority.UseTextAlignment = False
      Me.XrTableCell16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.XrTableCell16.Weight = 1.2863827934326226R
      '
      'XrTableRowRequiredBy
      '
      Me.XrTableRowRequiredBy.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell18, Me.XrTableCell19})
      Me.XrTableRowRequiredBy.Name = "XrTableRowRequiredBy"
      Me.XrTableRowRequiredBy.Weight = 1.0R
      '
      'XrTableCell18
      '
      Me.XrTableCell18.Multiline = True
      Me.XrTableCell18.Name = "XrTableCell18"
      Me.XrTableCell18.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.XrTableCell18.StylePriority.UsePadding = False
      Me.XrTableCell18.StylePriority.UseTextAlignment = False
      Me.XrTableCell18.Text = "Required By:"
      Me.XrTableCell18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell18.Weight = 0.6784009679224526R
      '
      'XrTableCell19
      '
      Me.XrTableCell19.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.RequiredDate")})
      Me.XrTableCell19.Multiline = True
      Me.XrTableCell19.Name = "XrTableCell19"
      Me.XrTableCell19.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.XrTableCell19.StylePriority.UsePadding = False
      Me.XrTableCell19.StylePriority.UseTextAlignment = False
      Me.XrTableCell19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.XrTableCell19.TextFormatString = "{0:d}"
      Me.XrTableCell19.Weight = 1.2863827934326226R
      '
      'XrTableRowPaymentTerms
      '
      Me.XrTableRowPaymentTerms.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell20, Me.XrTableCell21})
      Me.XrTableRowPaymentTerms.Name = "XrTableRowPaymentTerms"
      Me.XrTableRowPaymentTerms.Weight = 1.0R
      '
      'XrTableCell20
      '
      Me.XrTableCell20.Multiline = True
      Me.XrTableCell20.Name = "XrTableCell20"
      Me.XrTableCell20.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.XrTableCell20.StylePriority.UsePadding = False
      Me.XrTableCell20.StylePriority.UseTextAlignment = False
      Me.XrTableCell20.Text = "Payment Terms:"
      Me.XrTableCell20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell20.Weight = 0.6784009679224526R
      '
      'XrTableCell21
      '
      Me.XrTableCell21.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.PaymentTerms")})
      Me.XrTableCell21.Multiline = True
      Me.XrTableCell21.Name = "XrTableCell21"
      Me.XrTableCell21.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.XrTableCell21.StylePriority.UsePadding = False
      Me.XrTableCell21.StylePriority.UseTextAlignment = False
      Me.XrTableCell21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.XrTableCell21.Weight = 1.2863827934326226R
      '
      'XrRowConsignNo
      '
      Me.XrRowConsignNo.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblConsignNo, Me.xrCellConsignNo})
      Me.XrRowConsignNo.Name = "XrRowConsignNo"
      Me.XrRowConsignNo.Weight = 1.0R
      '
      'lblConsignNo
      '
      Me.lblConsignNo.Name = "lblConsignNo"
      Me.lblConsignNo.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.lblConsignNo.StylePriority.UsePadding = False
      Me.lblConsignNo.StylePriority.UseTextAlignment = False
      Me.lblConsignNo.Text = "Consign No:"
      Me.lblConsignNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblConsignNo.Weight = 0.6784009679224526R
      '
      'xrCellConsignNo
      '
      Me.xrCellConsignNo.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.DespatchRef")})
      Me.xrCellConsignNo.Name = "xrCellConsignNo"
      Me.xrCellConsignNo.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.xrCellConsignNo.StylePriority.UsePadding = False
      Me.xrCellConsignNo.StylePriority.UseTextAlignment = False
      Me.xrCellConsignNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.xrCellConsignNo.Weight = 1.2863827934326226R
      '
      'XrRowSendDate
      '
      Me.XrRowSendDate.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSendDate, Me.xrCellSendDate})
      Me.XrRowSendDate.Name = "XrRowSendDate"
      Me.XrRowSendDate.Weight = 1.0R
      '
      'lblSendDate
      '
      Me.lblSendDate.Name = "lblSendDate"
      Me.lblSendDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.lblSendDate.StylePriority.UsePadding = False
      Me.lblSendDate.StylePriority.UseTextAlignment = False
      Me.lblSendDate.Text = "Send Date:"
      Me.lblSendDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblSendDate.Weight = 0.6784009679224526R
      '
      'xrCellSendDate
      '
      Me.xrCellSendDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.DespatchDate", "{0:dd/MM/yy}")})
      Me.xrCellSendDate.Name = "xrCellSendDate"
      Me.xrCellSendDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.xrCellSendDate.StylePriority.UsePadding = False
      Me.xrCellSendDate.StylePriority.UseTextAlignment = False
      Me.xrCellSendDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.xrCellSendDate.Weight = 1.2863827934326226R
      '
      'XrrowDeliverDate
      '
      Me.XrrowDeliverDate.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblDeliveryDate, Me.xrCellDeliveryDate})
      Me.XrrowDeliverDate.Name = "XrrowDeliverDate"
      Me.XrrowDeliverDate.Weight = 1.0R
      '
      'lblDeliveryDate
      '
      Me.lblDeliveryDate.Name = "lblDeliveryDate"
      Me.lblDeliveryDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.lblDeliveryDate.StylePriority.UsePadding = False
      Me.lblDeliveryDate.StylePriority.UseTextAlignment = False
      Me.lblDeliveryDate.Text = "Delivery Date:"
      Me.lblDeliveryDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblDeliveryDate.Weight = 0.6784009679224526R
      '
      'xrCellDeliveryDate
      '
      Me.xrCellDeliveryDate.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.EstimatedArrivalDate", "{0:dd/MM/yy}")})
      Me.xrCellDeliveryDate.Name = "xrCellDeliveryDate"
      Me.xrCellDeliveryDate.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.xrCellDeliveryDate.StylePriority.UsePadding = False
      Me.xrCellDeliveryDate.StylePriority.UseTextAlignment = False
      Me.xrCellDeliveryDate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.xrCellDeliveryDate.Weight = 1.2863827934326226R
      '
      'XrTableRow8
      '
      Me.XrTableRow8.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblCurrencyLabel, Me.lblCurrency})
      Me.XrTableRow8.Name = "XrTableRow8"
      Me.XrTableRow8.Weight = 1.0R
      '
      'lblCurrencyLabel
      '
      Me.lblCurrencyLabel.Name = "lblCurrencyLabel"
      Me.lblCurrencyLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 3, 0, 0, 100.0!)
      Me.lblCurrencyLabel.StylePriority.UsePadding = False
      Me.lblCurrencyLabel.StylePriority.UseTextAlignment = False
      Me.lblCurrencyLabel.Text = "Currency:"
      Me.lblCurrencyLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblCurrencyLabel.Visible = False
      Me.lblCurrencyLabel.Weight = 0.6784009679224526R
      '
      'lblCurrency
      '
      Me.lblCurrency.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.CurrencyCode")})
      Me.lblCurrency.Name = "lblCurrency"
      Me.lblCurrency.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.lblCurrency.StylePriority.UsePadding = False
      Me.lblCurrency.StylePriority.UseTextAlignment = False
      Me.lblCurrency.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lblCurrency.Visible = False
      Me.lblCurrency.Weight = 1.2863827934326226R
      '
      'XrTable1
      '
      Me.XrTable1.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(543.1666!, 9.687519!)
      Me.XrTable1.Name = "XrTable1"
      Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow3, Me.XrTableRow4, Me.XrTableRow5, Me.XrTableRow6, Me.XrTableRow21})
      Me.XrTable1.SizeF = New System.Drawing.SizeF(243.8334!, 145.0!)
      Me.XrTable1.StylePriority.UseBorders = False
      Me.XrTable1.StylePriority.UseFont = False
      '
      'XrTableRow1
      '
      Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.lblOrgAddress1})
      Me.XrTableRow1.Name = "XrTableRow1"
      Me.XrTableRow1.Weight = 1.0R
      '
      'XrTableCell1
      '
      Me.XrTableCell1.Name = "XrTableCell1"
      Me.XrTableCell1.Weight = 0.4395025916364438R
      '
      'lblOrgAddress1
      '
      Me.lblOrgAddress1.Name = "lblOrgAddress1"
      Me.lblOrgAddress1.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.lblOrgAddress1.StylePriority.UsePadding = False
      Me.lblOrgAddress1.StylePriority.UseTextAlignment = False
      Me.lblOrgAddress1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lblOrgAddress1.Weight = 1.560497408363556R
      '
      'XrTableRow2
      '
      Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.lblOrgAddress2})
      Me.XrTableRow2.Name = "XrTableRow2"
      Me.XrTableRow2.Weight = 1.0R
      '
      'XrTableCell3
      '
      Me.XrTableCell3.Name = "XrTableCell3"
      Me.XrTableCell3.Weight = 0.4395025916364438R
      '
      'lblOrgAddress2
      '
      Me.lblOrgAddress2.Name = "lblOrgAddress2"
      Me.lblOrgAddress2.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.lblOrgAddress2.StylePriority.UsePadding = False
      Me.lblOrgAddress2.StylePriority.UseTextAlignment = False
      Me.lblOrgAddress2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lblOrgAddress2.Weight = 1.560497408363556R
      '
      'XrTableRow3
      '
      Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell5, Me.lblOrgAddress3})
      Me.XrTableRow3.Name = "XrTableRow3"
      Me.XrTableRow3.Weight = 1.0R
      '
      'XrTableCell5
      '
      Me.XrTableCell5.Name = "XrTableCell5"
      Me.XrTableCell5.Weight = 0.4395025916364438R
      '
      'lblOrgAddress3
      '
      Me.lblOrgAddress3.Name = "lblOrgAddress3"
      Me.lblOrgAddress3.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.lblOrgAddress3.StylePriority.UsePadding = False
      Me.lblOrgAddress3.StylePriority.UseTextAlignment = False
      Me.lblOrgAddress3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lblOrgAddress3.Weight = 1.560497408363556R
      '
      'XrTableRow4
      '
      Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.lblOrganisationPhone})
      Me.XrTableRow4.Name = "XrTableRow4"
      Me.XrTableRow4.Weight = 1.0R
      '
      'XrTableCell7
      '
      Me.XrTableCell7.Name = "XrTableCell7"
      Me.XrTableCell7.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
      Me.XrTableCell7.StylePriority.UsePadding = False
      Me.XrTableCell7.StylePriority.UseTextAlignment = False
      Me.XrTableCell7.Text = "Ph:"
      Me.XrTableCell7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell7.Weight = 0.4395025916364438R
      '
      'lblOrganisationPhone
      '
      Me.lblOrganisationPhone.Name = "lblOrganisationPhone"
      Me.lblOrganisationPhone.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.lblOrganisationPhone.StylePriority.UsePadding = False
      Me.lblOrganisationPhone.StylePriority.UseTextAlignment = False
      Me.lblOrganisationPhone.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lblOrganisationPhone.Weight = 1.560497408363556R
      '
      'XrTableRow5
      '
      Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9, Me.lblOrganisationFax})
      Me.XrTableRow5.Name = "XrTableRow5"
      Me.XrTableRow5.Weight = 1.0R
      '
      'XrTableCell9
      '
      Me.XrTableCell9.Name = "XrTableCell9"
      Me.XrTableCell9.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
      Me.XrTableCell9.StylePriority.UsePadding = False
      Me.XrTableCell9.StylePriority.UseTextAlignment = False
      Me.XrTableCell9.Text = "Fax:"
      Me.XrTableCell9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell9.Weight = 0.4395025916364438R
      '
      'lblOrganisationFax
      '
      Me.lblOrganisationFax.Name = "lblOrganisationFax"
      Me.lblOrganisationFax.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.lblOrganisationFax.StylePriority.UsePadding = False
      Me.lblOrganisationFax.StylePriority.UseTextAlignment = False
      Me.lblOrganisationFax.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lblOrganisationFax.Weight = 1.560497408363556R
      '
      'XrTableRow6
      '
      Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell11, Me.lblOrganisationEmail})
      Me.XrTableRow6.Name = "XrTableRow6"
      Me.XrTableRow6.Weight = 1.0R
      '
      'XrTableCell11
      '
      Me.XrTableCell11.Name = "XrTableCell11"
      Me.XrTableCell11.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
      Me.XrTableCell11.StylePriority.UsePadding = False
      Me.XrTableCell11.StylePriority.UseTextAlignment = False
      Me.XrTableCell11.Text = "Email:"
      Me.XrTableCell11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell11.Weight = 0.4395025916364438R
      '
      'lblOrganisationEmail
      '
      Me.lblOrganisationEmail.Name = "lblOrganisationEmail"
      Me.lblOrganisationEmail.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.lblOrganisationEmail.StylePriority.UsePadding = False
      Me.lblOrganisationEmail.StylePriority.UseTextAlignment = False
      Me.lblOrganisationEmail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lblOrganisationEmail.Weight = 1.560497408363556R
      '
      'XrTableRow21
      '
      Me.XrTableRow21.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell36, Me.lblOrganisationAbnNumber})
      Me.XrTableRow21.Name = "XrTableRow21"
      Me.XrTableRow21.Weight = 1.0R
      '
      'XrTableCell36
      '
      Me.XrTableCell36.Name = "XrTableCell36"
      Me.XrTableCell36.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 2, 0, 0, 100.0!)
      Me.XrTableCell36.StylePriority.UsePadding = False
      Me.XrTableCell36.StylePriority.UseTextAlignment = False
      Me.XrTableCell36.Text = "ABN No:"
      Me.XrTableCell36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell36.Weight = 0.4395025916364438R
      '
      'lblOrganisationAbnNumber
      '
      Me.lblOrganisationAbnNumber.Name = "lblOrganisationAbnNumber"
      Me.lblOrganisationAbnNumber.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 0, 0, 0, 100.0!)
      Me.lblOrganisationAbnNumber.StylePriority.UsePadding = False
      Me.lblOrganisationAbnNumber.StylePriority.UseTextAlignment = False
      Me.lblOrganisationAbnNumber.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.lblOrganisationAbnNumber.Weight = 1.560497408363556R
      '
      'lblReportTitle
      '
      Me.lblReportTitle.Font = New System.Drawing.Font("Tahoma", 12.0!)
      Me.lblReportTitle.LocationFloat = New DevExpress.Utils.PointFloat(189.125!, 50.64584!)
      Me.lblReportTitle.Name = "lblReportTitle"
      Me.lblReportTitle.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
      Me.lblReportTitle.SizeF = New System.Drawing.SizeF(354.0416!, 23.0!)
      Me.lblReportTitle.StylePriority.UseFont = False
      Me.lblReportTitle.StylePriority.UseTextAlignment = False
      Me.lblReportTitle.Text = "Taxation Invoice"
      Me.lblReportTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
      '
      'lblOrganisationName
      '
      Me.lblOrganisationName.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
      Me.lblOrganisationName.LocationFloat = New DevExpress.Utils.PointFloat(189.125!, 23.60419!)
      Me.lblOrganisationName.Name = "lblOrganisationName"
      Me.lblOrganisationName.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
      Me.lblOrganisationName.SizeF = New System.Drawing.SizeF(354.0416!, 23.0!)
      Me.lblOrganisationName.StylePriority.UseFont = False
      Me.lblOrganisationName.StylePriority.UsePadding = False
      Me.lblOrganisationName.StylePriority.UseTextAlignment = False
      Me.lblOrganisationName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
      '
      'pbCompanyLogo
      '
      Me.pbCompanyLogo.LocationFloat = New DevExpress.Utils.PointFloat(16.74996!, 9.687519!)
      Me.pbCompanyLogo.Name = "pbCompanyLogo"
      Me.pbCompanyLogo.SizeF = New System.Drawing.SizeF(170.625!, 112.5833!)
      Me.pbCompanyLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.StretchImage
      '
      'XrTable8
      '
      Me.XrTable8.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.XrTable8.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 306.8958!)
      Me.XrTable8.Name = "XrTable8"
      Me.XrTable8.Padding = New DevExpress.XtraPrinting.PaddingInfo(3, 0, 0, 0, 100.0!)
      Me.XrTable8.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow25, Me.XrTableRow26, Me.XrTableRow27})
      Me.XrTable8.SizeF = New System.Drawing.SizeF(464.5833!, 57.29166!)
      Me.XrTable8.StylePriority.UseFont = False
      Me.XrTable8.StylePriority.UsePadding = False
      Me.XrTable8.StylePriority.UseTextAlignment = False
      Me.XrTable8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrTableRow25
      '
      Me.XrTableRow25.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSourceAddress1})
      Me.XrTableRow25.Name = "XrTableRow25"
      Me.XrTableRow25.Weight = 1.0R
      '
      'lblSourceAddress1
      '
      Me.lblSourceAddress1.Name = "lblSourceAddress1"
      Me.lblSourceAddress1.Weight = 1.0R
      '
      'XrTableRow26
      '
      Me.XrTableRow26.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSourceAddress2})
      Me.XrTableRow26.Name = "XrTableRow26"
      Me.XrTableRow26.Weight = 1.0R
      '
      'lblSourceAddress2
      '
      Me.lblSourceAddress2.Name = "lblSourceAddress2"
      Me.lblSourceAddress2.Weight = 1.0R
      '
      'XrTableRow27
      '
      Me.XrTableRow27.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblSourceAddress3})
      Me.XrTableRow27.Name = "XrTableRow27"
      Me.XrTableRow27.Weight = 1.0R
      '
      'lblSourceAddress3
      '
      Me.lblSourceAddress3.Name = "lblSourceAddress3"
      Me.lblSourceAddress3.Weight = 1.0R
      '
      'ReportFooter
      '
      Me.ReportFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.xrtTotals, Me.XrTable9, Me.XrTable6, Me.XrLine1})
      Me.ReportFooter.HeightF = 152.1667!
      Me.ReportFooter.Name = "ReportFooter"
      '
      'xrtTotals
      '
      Me.xrtTotals.LocationFloat = New DevExpress.Utils.PointFloat(0.0001271566!, 44.16669!)
      Me.xrtTotals.Name = "xrtTotals"
      Me.xrtTotals.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.xrtrLevies, Me.xrtrTransportCosts, Me.XrTableRow20})
      Me.xrtTotals.SizeF = New System.Drawing.SizeF(786.9998!, 75.0!)
      Me.xrtTotals.StylePriority.UseTextAlignment = False
      Me.xrtTotals.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'xrtrLevies
      '
      Me.xrtrLevies.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblLevyDescription, Me.lblLevyValue})
      Me.xrtrLevies.Name = "xrtrLevies"
      Me.xrtrLevies.Weight = 1.0R
      '
      'lblLevyDescription
      '
      Me.lblLevyDescription.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.lblLevyDescription.Name = "lblLevyDescription"
      Me.lblLevyDescription.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblLevyDescription.StylePriority.UseFont = False
      Me.lblLevyDescription.StylePriority.UsePadding = False
      Me.lblLevyDescription.StylePriority.UseTextAlignment = False
      Me.lblLevyDescription.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblLevyDescription.Visible = False
      Me.lblLevyDescription.Weight = 2.645925511021518R
      '
      'lblLevyValue
      '
      Me.lblLevyValue.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.lblLevyValue.Name = "lblLevyValue"
      Me.lblLevyValue.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblLevyValue.StylePriority.UseFont = False
      Me.lblLevyValue.StylePriority.UsePadding = False
      Me.lblLevyValue.StylePriority.UseTextAlignment = False
      Me.lblLevyValue.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblLevyValue.Visible = False
      Me.lblLevyValue.Weight = 0.3540744889784817R
      '
      'xrtrTransportCosts
      '
      Me.xrtrTransportCosts.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.xrtcTransportCost, Me.xrtcTransportCostValue})
      Me.xrtrTransportCosts.Name = "xrtrTransportCosts"
      Me.xrtrTransportCosts.Weight = 1.0R
      '
      'xrtcTransportCost
      '
      Me.xrtcTransportCost.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.xrtcTransportCost.Multiline = True
      Me.xrtcTransportCost.Name = "xrtcTransportCost"
      Me.xrtcTransportCost.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.xrtcTransportCost.StylePriority.UseFont = False
      Me.xrtcTransportCost.StylePriority.UsePadding = False
      Me.xrtcTransportCost.StylePriority.UseTextAlignment = False
      Me.xrtcTransportCost.Text = "Transport Cost"
      Me.xrtcTransportCost.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.xrtcTransportCost.Weight = 2.645925511021518R
      '
      'xrtcTransportCostValue
      '
      Me.xrtcTransportCostValue.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.xrtcTransportCostValue.Multiline = True
      Me.xrtcTransportCostValue.Name = "xrtcTransportCostValue"
      Me.xrtcTransportCostValue.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.xrtcTransportCostValue.StylePriority.UseFont = False
      Me.xrtcTransportCostValue.StylePriority.UsePadding = False
      Me.xrtcTransportCostValue.StylePriority.UseTextAlignment = False
      Me.xrtcTransportCostValue.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.xrtcTransportCostValue.Weight = 0.3540744889784817R
      '
      'XrTableRow20
      '
      Me.XrTableRow20.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell38, Me.XrTableCell39, Me.lblGSTAmount, Me.lblGst})
      Me.XrTableRow20.Name = "XrTableRow20"
      Me.XrTableRow20.Weight = 1.0R
      '
      'XrTableCell38
      '
      Me.XrTableCell38.Name = "XrTableCell38"
      Me.XrTableCell38.Weight = 1.8484160839326376R
      '
      'XrTableCell39
      '
      Me.XrTableCell39.Name = "XrTableCell39"
      Me.XrTableCell39.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.XrTableCell39.StylePriority.UsePadding = False
      Me.XrTableCell39.StylePriority.UseTextAlignment = False
      Me.XrTableCell39.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell39.Weight = 0.2939566890922606R
      '
      'lblGSTAmount
      '
      Me.lblGSTAmount.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.lblGSTAmount.Name = "lblGSTAmount"
      Me.lblGSTAmount.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblGSTAmount.StylePriority.UseFont = False
      Me.lblGSTAmount.StylePriority.UsePadding = False
      Me.lblGSTAmount.StylePriority.UseTextAlignment = False
      Me.lblGSTAmount.Text = "GST"
      Me.lblGSTAmount.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblGSTAmount.Weight = 0.5035527379966199R
      '
      'lblGst
      '
      Me.lblGst.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.lblGst.Name = "lblGst"
      Me.lblGst.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblGst.StylePriority.UseFont = False
      Me.lblGst.StylePriority.UsePadding = False
      Me.lblGst.StylePriority.UseTextAlignment = False
      Me.lblGst.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblGst.Weight = 0.3540744889784817R
      '
      'XrTable9
      '
      Me.XrTable9.LocationFloat = New DevExpress.Utils.PointFloat(0.0001271566!, 119.1667!)
      Me.XrTable9.Name = "XrTable9"
      Me.XrTable9.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow24})
      Me.XrTable9.SizeF = New System.Drawing.SizeF(786.9998!, 24.99999!)
      Me.XrTable9.StylePriority.UseTextAlignment = False
      Me.XrTable9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrTableRow24
      '
      Me.XrTableRow24.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell43, Me.XrTableCell44, Me.lblTotalGSTAmount, Me.lblTotalInclGst})
      Me.XrTableRow24.Name = "XrTableRow24"
      Me.XrTableRow24.Weight = 1.0R
      '
      'XrTableCell43
      '
      Me.XrTableCell43.Name = "XrTableCell43"
      Me.XrTableCell43.Weight = 1.8484160839326376R
      '
      'XrTableCell44
      '
      Me.XrTableCell44.Name = "XrTableCell44"
      Me.XrTableCell44.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.XrTableCell44.StylePriority.UsePadding = False
      Me.XrTableCell44.StylePriority.UseTextAlignment = False
      Me.XrTableCell44.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell44.Weight = 0.2939566890922606R
      '
      'lblTotalGSTAmount
      '
      Me.lblTotalGSTAmount.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.lblTotalGSTAmount.Name = "lblTotalGSTAmount"
      Me.lblTotalGSTAmount.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblTotalGSTAmount.StylePriority.UseFont = False
      Me.lblTotalGSTAmount.StylePriority.UsePadding = False
      Me.lblTotalGSTAmount.StylePriority.UseTextAlignment = False
      Me.lblTotalGSTAmount.Text = "Total (incl GST)"
      Me.lblTotalGSTAmount.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblTotalGSTAmount.Weight = 0.5035527379966199R
      '
      'lblTotalInclGst
      '
      Me.lblTotalInclGst.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.lblTotalInclGst.Name = "lblTotalInclGst"
      Me.lblTotalInclGst.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblTotalInclGst.StylePriority.UseFont = False
      Me.lblTotalInclGst.StylePriority.UsePadding = False
      Me.lblTotalInclGst.StylePriority.UseTextAlignment = False
      Me.lblTotalInclGst.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblTotalInclGst.Weight = 0.3540744889784817R
      '
      'XrTable6
      '
      Me.XrTable6.Borders = DevExpress.XtraPrinting.BorderSide.Top
      Me.XrTable6.LocationFloat = New DevExpress.Utils.PointFloat(0.0001271566!, 3.041649!)
      Me.XrTable6.Name = "XrTable6"
      Me.XrTable6.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow19})
      Me.XrTable6.SizeF = New System.Drawing.SizeF(786.9998!, 25.0!)
      Me.XrTable6.StylePriority.UseBorders = False
      Me.XrTable6.StylePriority.UseTextAlignment = False
      Me.XrTable6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrTableRow19
      '
      Me.XrTableRow19.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblTotalQuantityLabel, Me.lblTotalQuantity, Me.XrTableCell33, Me.lblTotalPrice})
      Me.XrTableRow19.Name = "XrTableRow19"
      Me.XrTableRow19.Weight = 1.0R
      '
      'lblTotalQuantityLabel
      '
      Me.lblTotalQuantityLabel.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.lblTotalQuantityLabel.Name = "lblTotalQuantityLabel"
      Me.lblTotalQuantityLabel.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 5, 0, 0, 100.0!)
      Me.lblTotalQuantityLabel.StylePriority.UseBorders = False
      Me.lblTotalQuantityLabel.StylePriority.UsePadding = False
      Me.lblTotalQuantityLabel.StylePriority.UseTextAlignment = False
      Me.lblTotalQuantityLabel.Text = "Sub Total"
      Me.lblTotalQuantityLabel.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblTotalQuantityLabel.Weight = 1.7635737247193135R
      '
      'lblTotalQuantity
      '
      Me.lblTotalQuantity.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.lblTotalQuantity.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.Quantity")})
      Me.lblTotalQuantity.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.lblTotalQuantity.Name = "lblTotalQuantity"
      Me.lblTotalQuantity.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblTotalQuantity.StylePriority.UseBorders = False
      Me.lblTotalQuantity.StylePriority.UseFont = False
      Me.lblTotalQuantity.StylePriority.UsePadding = False
      Me.lblTotalQuantity.StylePriority.UseTextAlignment = False
      XrSummary1.FormatString = "{0:#.000}"
      XrSummary1.Running = DevExpress.XtraReports.UI.SummaryRunning.Report
      Me.lblTotalQuantity.Summary = XrSummary1
      Me.lblTotalQuantity.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblTotalQuantity.Weight = 0.2907244388655782R
      '
      'XrTableCell33
      '
      Me.XrTableCell33.Borders = DevExpress.XtraPrinting.BorderSide.None
      Me.XrTableCell33.Name = "XrTableCell33"
      Me.XrTableCell33.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.XrTableCell33.StylePriority.UseBorders = False
      Me.XrTableCell33.StylePriority.UsePadding = False
      Me.XrTableCell33.StylePriority.UseTextAlignment = False
      Me.XrTableCell33.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell33.Weight = 0.5916268739899241R
      '
      'lblTotalPrice
      '
      Me.lblTotalPrice.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.lblTotalPrice.Name = "lblTotalPrice"
      Me.lblTotalPrice.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblTotalPrice.StylePriority.UseFont = False
      Me.lblTotalPrice.StylePriority.UsePadding = False
      Me.lblTotalPrice.StylePriority.UseTextAlignment = False
      Me.lblTotalPrice.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblTotalPrice.Weight = 0.35407496242518394R
      '
      'XrLine1
      '
      Me.XrLine1.LocationFloat = New DevExpress.Utils.PointFloat(0.0001271566!, 0.0!)
      Me.XrLine1.Name = "XrLine1"
      Me.XrLine1.SizeF = New System.Drawing.SizeF(786.9998!, 2.083333!)
      '
      'PageHeader
      '
      Me.PageHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable4})
      Me.PageHeader.HeightF = 34.99997!
      Me.PageHeader.Name = "PageHeader"
      '
      'XrTable4
      '
      Me.XrTable4.Borders = CType((DevExpress.XtraPrinting.BorderSide.Top Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
      Me.XrTable4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
      Me.XrTable4.LocationFloat = New DevExpress.Utils.PointFloat(0.0001270771!, 0.0!)
      Me.XrTable4.Name = "XrTable4"
      Me.XrTable4.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow13})
      Me.XrTable4.SizeF = New System.Drawing.SizeF(787.0!, 34.99997!)
      Me.XrTable4.StylePriority.UseBorders = False
      Me.XrTable4.StylePriority.UseFont = False
      Me.XrTable4.StylePriority.UseTextAlignment = False
      Me.XrTable4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrTableRow13
      '
      Me.XrTableRow13.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell25, Me.XrTableCell2, Me.XrTableCell26, Me.XrTableCell6, Me.XrTableCell4, Me.XrTableCell8})
      Me.XrTableRow13.Name = "XrTableRow13"
      Me.XrTableRow13.Weight = 1.0R
      '
      'XrTableCell25
      '
      Me.XrTableCell25.Name = "XrTableCell25"
      Me.XrTableCell25.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
      Me.XrTableCell25.StylePriority.UsePadding = False
      Me.XrTableCell25.StylePriority.UseTextAlignment = False
      Me.XrTableCell25.Text = "Product No"
      Me.XrTableCell25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.XrTableCell25.Weight = 0.4878795878362714R
      '
      'XrTableCell2
      '
      Me.XrTableCell2.Name = "XrTableCell2"
      Me.XrTableCell2.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
      Me.XrTableCell2.StylePriority.UsePadding = False
      Me.XrTableCell2.Text = "Product Description"
      Me.XrTableCell2.Weight = 1.2756950381641416R
      '
      'XrTableCell26
      '
      Me.XrTableCell26.Name = "XrTableCell26"
      Me.XrTableCell26.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.XrTableCell26.StylePriority.UsePadding = False
      Me.XrTableCell26.StylePriority.UseTextAlignment = False
      Me.XrTableCell26.Text = "Quantity"
      Me.XrTableCell26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell26.Weight = 0.2907244410813129R
      '
      'XrTableCell6
      '
      Me.XrTableCell6.Name = "XrTableCell6"
      Me.XrTableCell6.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.XrTableCell6.StylePriority.UsePadding = False
      Me.XrTableCell6.StylePriority.UseTextAlignment = False
      Me.XrTableCell6.Text = "Unit Price"
      Me.XrTableCell6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell6.Weight = 0.30963131329144983R
      '
      'XrTableCell4
      '
      Me.XrTableCell4.Name = "XrTableCell4"
      Me.XrTableCell4.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.XrTableCell4.StylePriority.UsePadding = False
      Me.XrTableCell4.StylePriority.UseTextAlignment = False
      Me.XrTableCell4.Text = "GST"
      Me.XrTableCell4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell4.Weight = 0.2819959105070039R
      '
      'XrTableCell8
      '
      Me.XrTableCell8.Name = "XrTableCell8"
      Me.XrTableCell8.StylePriority.UseTextAlignment = False
      Me.XrTableCell8.Text = "Total Price"
      Me.XrTableCell8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell8.Weight = 0.3540739631794178R
      '
      'PageFooter
      '
      Me.PageFooter.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.tblFooterText, Me.XrPageInfo1})
      Me.PageFooter.HeightF = 137.5!
      Me.PageFooter.Name = "PageFooter"
      '
      'tblFooterText
      '
      Me.tblFooterText.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.tblFooterText.LocationFloat = New DevExpress.Utils.PointFloat(16.75018!, 2.333323!)
      Me.tblFooterText.Name = "tblFooterText"
      Me.tblFooterText.Padding = New DevExpress.XtraPrinting.PaddingInfo(3, 0, 0, 0, 100.0!)
      Me.tblFooterText.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow28})
      Me.tblFooterText.SizeF = New System.Drawing.SizeF(635.0!, 127.5!)
      Me.tblFooterText.StylePriority.UseFont = False
      Me.tblFooterText.StylePriority.UsePadding = False
      Me.tblFooterText.StylePriority.UseTextAlignment = False
      Me.tblFooterText.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
      '
      'XrTableRow28
      '
      Me.XrTableRow28.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.lblFooterText})
      Me.XrTableRow28.Name = "XrTableRow28"
      Me.XrTableRow28.Weight = 1.0R
      '
      'lblFooterText
      '
      Me.lblFooterText.Multiline = True
      Me.lblFooterText.Name = "lblFooterText"
      Me.lblFooterText.Text = "[PaymentTerms]"
      Me.lblFooterText.Weight = 0.9977087061972146R
      '
      'XrPageInfo1
      '
      Me.XrPageInfo1.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.XrPageInfo1.LocationFloat = New DevExpress.Utils.PointFloat(687.0001!, 106.8333!)
      Me.XrPageInfo1.Name = "XrPageInfo1"
      Me.XrPageInfo1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
      Me.XrPageInfo1.SizeF = New System.Drawing.SizeF(100.0!, 23.0!)
      Me.XrPageInfo1.StylePriority.UseFont = False
      Me.XrPageInfo1.StylePriority.UseTextAlignment = False
      Me.XrPageInfo1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
      Me.XrPageInfo1.TextFormatString = "Page {0} of {1}"
      '
      'GroupHeader1
      '
      Me.GroupHeader1.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrTable5})
      Me.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("CustomerProductDescription", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending), New DevExpress.XtraReports.UI.GroupField("UnitPrice", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
      Me.GroupHeader1.HeightF = 25.0!
      Me.GroupHeader1.Name = "GroupHeader1"
      '
      'XrTable5
      '
      Me.XrTable5.LocationFloat = New DevExpress.Utils.PointFloat(0.0005493164!, 0.0!)
      Me.XrTable5.Name = "XrTable5"
      Me.XrTable5.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow18})
      Me.XrTable5.SizeF = New System.Drawing.SizeF(786.9996!, 25.0!)
      Me.XrTable5.StylePriority.UseTextAlignment = False
      Me.XrTable5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      '
      'XrTableRow18
      '
      Me.XrTableRow18.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell30, Me.XrTableCell27, Me.XrTableCell28, Me.lblRowUnitPrice, Me.lblRowGst, Me.lblRowTotalPrice})
      Me.XrTableRow18.Name = "XrTableRow18"
      Me.XrTableRow18.Weight = 1.0R
      '
      'XrTableCell30
      '
      Me.XrTableCell30.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.CustomerProductNumber")})
      Me.XrTableCell30.Name = "XrTableCell30"
      Me.XrTableCell30.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
      Me.XrTableCell30.StylePriority.UsePadding = False
      Me.XrTableCell30.StylePriority.UseTextAlignment = False
      Me.XrTableCell30.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
      Me.XrTableCell30.Weight = 1.2579150390625R
      '
      'XrTableCell27
      '
      Me.XrTableCell27.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.CustomerProductDescription")})
      Me.XrTableCell27.Name = "XrTableCell27"
      Me.XrTableCell27.Padding = New DevExpress.XtraPrinting.PaddingInfo(4, 0, 0, 0, 100.0!)
      Me.XrTableCell27.StylePriority.UsePadding = False
      Me.XrTableCell27.Weight = 3.289165555859028R
      '
      'XrTableCell28
      '
      Me.XrTableCell28.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.Quantity")})
      Me.XrTableCell28.Name = "XrTableCell28"
      Me.XrTableCell28.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.XrTableCell28.StylePriority.UsePadding = False
      Me.XrTableCell28.StylePriority.UseTextAlignment = False
      XrSummary2.FormatString = "{0:n3}"
      XrSummary2.Running = DevExpress.XtraReports.UI.SummaryRunning.Group
      Me.XrTableCell28.Summary = XrSummary2
      Me.XrTableCell28.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.XrTableCell28.Weight = 0.7495850365738062R
      '
      'lblRowUnitPrice
      '
      Me.lblRowUnitPrice.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DespatchSalesInvoice.UnitPrice")})
      Me.lblRowUnitPrice.Name = "lblRowUnitPrice"
      Me.lblRowUnitPrice.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblRowUnitPrice.StylePriority.UsePadding = False
      Me.lblRowUnitPrice.StylePriority.UseTextAlignment = False
      Me.lblRowUnitPrice.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblRowUnitPrice.Weight = 0.7983332093003259R
      '
      'lblRowGst
      '
      Me.lblRowGst.Name = "lblRowGst"
      Me.lblRowGst.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblRowGst.StylePriority.UsePadding = False
      Me.lblRowGst.StylePriority.UseTextAlignment = False
      Me.lblRowGst.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblRowGst.Weight = 0.7270787959230892R
      '
      'lblRowTotalPrice
      '
      Me.lblRowTotalPrice.Name = "lblRowTotalPrice"
      Me.lblRowTotalPrice.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 4, 0, 0, 100.0!)
      Me.lblRowTotalPrice.StylePriority.UsePadding = False
      Me.lblRowTotalPrice.StylePriority.UseTextAlignment = False
      Me.lblRowTotalPrice.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleRight
      Me.lblRowTotalPrice.Weight = 0.9129187011718749R
      '
      'DespatchSalesInvoiceDataSource1
      '
      Me.DespatchSalesInvoiceDataSource1.DataSetName = "DespatchSalesInvoiceDataSource"
      Me.DespatchSalesInvoiceDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
      '
      'Vw_DespatchSalesInvoiceTableAdapter
      '
      Me.Vw_DespatchSalesInvoiceTableAdapter.ClearBeforeFill = True
      '
      'SqlDataSource2
      '
      Me.SqlDataSource2.ConnectionName = "localhost_FreshPackMulti - BelneFen_Connection"
      MsSqlConnectionParameters1.AuthorizationType = DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.Windows
      MsSqlConnectionParameters1.DatabaseName = "FreshPackMulti - BelneFen"
      MsSqlConnectionParameters1.ServerName = "sqlhost.example\SQL2017"
      Me.SqlDataSource2.ConnectionParameters = MsSqlConnectionParameters1
      Me.SqlDataSource2.Name = "SqlDataSource2"
      ColumnExpression1.ColumnName = "DespatchID"
      Table1.Name = "vw_DespatchSalesInvoice"
      ColumnExpression1.Table = Table1
      Column1.Expression = ColumnExpression1
      ColumnExpression2.ColumnName = "DespatchRef"
      ColumnExpression2.Table = Table1
      Column2.Expression = ColumnExpression2
      ColumnExpression3.ColumnName = "DespatchDate"
      ColumnExpression3.Table = Table1
      Column3.Expression = ColumnExpression3
      ColumnExpression4.ColumnName = "EstimatedArrivalDate"
      ColumnExpression4.Table = Table1
      Column4.Expression = ColumnExpression4
      ColumnExpression5.ColumnName = "PalletSpaces"
      ColumnExpression5.Table = Table1
      Column5.Expression = ColumnExpression5
      ColumnExpression6.ColumnName = "OrderID"
      ColumnExpression6.Table = Table1
      Column6.Expression = ColumnExpression6
      ColumnExpression7.ColumnName = "OrderTypeID"
      ColumnExpression7.Table = Table1
      Column7.Expression = ColumnExpression7
      ColumnExpression8.ColumnName = "OrderNumber"
      ColumnExpression8.Table = Table1
      Column8.Expression = ColumnExpression8
      ColumnExpression9.ColumnName = "PONumber"
      ColumnExpression9.Table = Table1
      Column9.Expression = ColumnExpression9
      ColumnExpression10.ColumnName = "SourceFacilityCode"
      ColumnExpression10.Table = Table1
      Column10.Expression = ColumnExpression10
      ColumnExpression11.ColumnName = "SourceFacilityDestination"
      ColumnExpression11.Table = Table1
      Column11.Expression = ColumnExpression11
      ColumnExpression12.ColumnName = "SourceStreetNo"
      ColumnExpression12.Table = Table1
      Column12.Expression = ColumnExpression12
      ColumnExpression13.ColumnName = "SourceRoad"
      ColumnExpression13.Table = Table1
      Column13.Expression = ColumnExpression13
      ColumnExpression14.ColumnName = "SourceSuburb"
      ColumnExpression14.Table = Table1
      Column14.Expression = ColumnExpression14
      ColumnExpression15.ColumnName = "SourceCity"
      ColumnExpression15.Table = Table1
      Column15.Expression = ColumnExpression15
      ColumnExpression16.ColumnName = "SourceCountry"
      ColumnExpression16.Table = Table1
      Column16.Expression = ColumnExpression16
      ColumnExpression17.ColumnName = "SourcePostCode"
      ColumnExpression17.Table = Table1
      Column17.Expression = ColumnExpression17
      ColumnExpression18.ColumnName = "SourceRegion"
      ColumnExpression18.Table = Table1
      Column18.Expression = ColumnExpression18
      ColumnExpression19.ColumnName = "DestinationCode"
      ColumnExpression19.Table = Table1
      Column19.Expression = ColumnExpression19
      ColumnExpression20.ColumnName = "DestinationDescription"
      ColumnExpression20.Table = Table1
      Column20.Expression = ColumnExpression20
      ColumnExpression21.ColumnName = "DestinationStreetNo"
      ColumnExpression21.Table = Table1
      Column21.Expression = ColumnExpression21
      ColumnExpression22.ColumnName = "DestinationRoad"
      ColumnExpression22.Table = Table1
      Column22.Expression = ColumnExpression22
      ColumnExpression23.ColumnName = "DestinationSuburb"
      ColumnExpression23.Table = Table1
      Column23.Expression = ColumnExpression23
      ColumnExpression24.ColumnName = "DestinationCity"
      ColumnExpression24.Table = Table1
      Column24.Expression = ColumnExpression24
      ColumnExpression25.ColumnName = "DestinationCountry"
      ColumnExpression25.Table = Table1
      Column25.Expression = ColumnExpression25
      ColumnExpression26.ColumnName = "DestinationPostCode"
      ColumnExpression26.Table = Table1
      Column26.Expression = ColumnExpression26
      ColumnExpression27.ColumnName = "DestinationRegion"
      ColumnExpression27.Table = Table1
      Column27.Expression = ColumnExpression27
      ColumnExpression28.ColumnName = "CustomerProductNumber"
      ColumnExpression28.Table = Table1
      Column28.Expression = ColumnExpression28
      ColumnExpression29.ColumnName = "CustomerProductDescription"
      ColumnExpression29.Table = Table1
      Column29.Expression = ColumnExpression29
      ColumnExpression30.ColumnName = "PackQuantity"
      ColumnExpression30.Table = Table1
      Column30.Expression = ColumnExpression30
      ColumnExpression31.ColumnName = "Quantity"
      ColumnExpression31.Table = Table1
      Column31.Expression = ColumnExpression31
      ColumnExpression32.ColumnName = "UnitPrice"
      ColumnExpression32.Table = Table1
      Column32.Expression = ColumnExpression32
      ColumnExpression33.ColumnName = "TotalPrice"
      ColumnExpression33.Table = Table1
      Column33.Expression = ColumnExpression33
      ColumnExpression34.ColumnName = "VendorNumber"
      ColumnExpression34.Table = Table1
      Column34.Expression = ColumnExpression34
      ColumnExpression35.ColumnName = "TransportCompanyCode"
      ColumnExpression35.Table = Table1
      Column35.Expression = ColumnExpression35
      ColumnExpression36.ColumnName = "TransportCompanyDescription"
      ColumnExpression36.Table = Table1
      Column36.Expression = ColumnExpression36
      ColumnExpression37.ColumnName = "GstRegistrationNo"
      ColumnExpression37.Table = Table1
      Column37.Expression = ColumnExpression37
      ColumnExpression38.ColumnName = "CustomerGroupCode"
      ColumnExpression38.Table = Table1
      Column38.Expression = ColumnExpression38
      ColumnExpression39.ColumnName = "PaymentTerms"
      ColumnExpression39.Table = Table1
      Column39.Expression = ColumnExpression39
      ColumnExpression40.ColumnName = "VarietyCode"
      ColumnExpression40.Table = Table1
      Column40.Expression = ColumnExpression40
      ColumnExpression41.ColumnName = "VarietyDescription"
      ColumnExpression41.Table = Table1
      Column41.Expression = ColumnExpression41
      ColumnExpression42.ColumnName = "ProductSizeCode"
      ColumnExpression42.Table = Table1
      Column42.Expression = ColumnExpression42
      ColumnExpression43.ColumnName = "ProductSizeDescription"
      ColumnExpression43.Table = Table1
      Column43.Expression = ColumnExpression43
      ColumnExpression44.ColumnName = "HandlingUnitCode"
      ColumnExpression44.Table = Table1
      Column44.Expression = ColumnExpression44
      ColumnExpression45.ColumnName = "HandlingUnitDescription"
      ColumnExpression45.Table = Table1
      Column45.Expression = ColumnExpression45
      ColumnExpression46.ColumnName = "PackTypeCode"
      ColumnExpression46.Table = Table1
      Column46.Expression = ColumnExpression46
      ColumnExpression47.ColumnName = "PackTypeDescription"
      ColumnExpression47.Table = Table1
      Column47.Expression = ColumnExpression47
      ColumnExpression48.ColumnName = "PalletCount"
      ColumnExpression48.Table = Table1
      Column48.Expression = ColumnExpression48
      ColumnExpression49.ColumnName = "ChepDocketNumber"
      ColumnExpression49.Table = Table1
      Column49.Expression = ColumnExpression49
      ColumnExpression50.ColumnName = "GSTApplicable"
      ColumnExpression50.Table = Table1
      Column50.Expression = ColumnExpression50
      ColumnExpression51.ColumnName = "FruitPerPack"
      ColumnExpression51.Table = Table1
      Column51.Expression = ColumnExpression51
      ColumnExpression52.ColumnName = "GSTApplicableProduct"
      ColumnExpression52.Table = Table1
      Column52.Expression = ColumnExpression52
      ColumnExpression53.ColumnName = "OrderUnitTypeID"
      ColumnExpression53.Table = Table1
      Column53.Expression = ColumnExpression53
      ColumnExpression54.ColumnName = "ProductCode"
      ColumnExpression54.Table = Table1
      Column54.Expression = ColumnExpression54
      ColumnExpression55.ColumnName = "ProductDescription"
      ColumnExpression55.Table = Table1
      Column55.Expression = ColumnExpression55
      ColumnExpression56.ColumnName = "SalesInvioceID"
      ColumnExpression56.Table = Table1
      Column56.Expression = ColumnExpression56
      ColumnExpression57.ColumnName = "PrimaryDespatch"
      ColumnExpression57.Table = Table1
      Column57.Expression = ColumnExpression57
      ColumnExpression58.ColumnName = "CurrencyCode"
      ColumnExpression58.Table = Table1
      Column58.Expression = ColumnExpression58
      ColumnExpression59.ColumnName = "ProduceId"
      ColumnExpression59.Table = Table1
      Column59.Expression = ColumnExpression59
      ColumnExpression60.ColumnName = "ProduceCode"
      ColumnExpression60.Table = Table1
      Column60.Expression = ColumnExpression60
      ColumnExpression61.ColumnName = "ProduceDescription"
      ColumnExpression61.Table = Table1
      Column61.Expression = ColumnExpression61
      ColumnExpression62.ColumnName = "CustomExternalProductCode"
      ColumnExpression62.Table = Table1
      Column62.Expression = ColumnExpression62
      ColumnExpression63.ColumnName = "ExternalProductCode"
      ColumnExpression63.Table = Table1
      Column63.Expression = ColumnExpression63
      ColumnExpression64.ColumnName = "CustomLabelProductText"
      ColumnExpression64.Table = Table1
      Column64.Expression = ColumnExpression64
      ColumnExpression65.ColumnName = "LabelProductText"
      ColumnExpression65.Table = Table1
      Column65.Expression = ColumnExpression65
      ColumnExpression66.ColumnName = "MarketCreditNumber"
      ColumnExpression66.Table = Table1
      Column66.Expression = ColumnExpression66
      ColumnExpression67.ColumnName = "CustomerPaymentMethodCode"
      ColumnExpression67.Table = Table1
      Column67.Expression = ColumnExpression67
      ColumnExpression68.ColumnName = "OrderDate"
      ColumnExpression68.Table = Table1
      Column68.Expression = ColumnExpression68
      ColumnExpression69.ColumnName = "SourceFacilityMarketCreditSystemCode"
      ColumnExpression69.Table = Table1
      Column69.Expression = ColumnExpression69
      ColumnExpression70.ColumnName = "SourceFacilityLabelAddress"
      ColumnExpression70.Table = Table1
      Column70.Expression = ColumnExpression70
      ColumnExpression71.ColumnName = "RequiresMarketCreditNumber"
      ColumnExpression71.Table = Table1
      Column71.Expression = ColumnExpression71
      ColumnExpression72.ColumnName = "TransportCost"
      ColumnExpression72.Table = Table1
      Column72.Expression = ColumnExpression72
      ColumnExpression73.ColumnName = "GradeDescription"
      ColumnExpression73.Table = Table1
      Column73.Expression = ColumnExpression73
      ColumnExpression74.ColumnName = "SupplierDescription"
      ColumnExpression74.Table = Table1
      Column74.Expression = ColumnExpression74
      ColumnExpression75.ColumnName = "SalesInvoiceDate"
      ColumnExpression75.Table = Table1
      Column75.Expression = ColumnExpression75
      ColumnExpression76.ColumnName = "DeliveryDocketNumber"
      ColumnExpression76.Table = Table1
      Column76.Expression = ColumnExpression76
      ColumnExpression77.ColumnName = "TraderCode"
      ColumnExpression77.Table = Table1
      Column77.Expression = ColumnExpression77
      ColumnExpression78.ColumnName = "PaymentMethodCode"
      ColumnExpression78.Table = Table1
      Column78.Expression = ColumnExpression78
      ColumnExpression79.ColumnName = "FairTradeQuantity"
      ColumnExpression79.Table = Table1
      Column79.Expression = ColumnExpression79
      ColumnExpression80.ColumnName = "FairTradeRatePerPack"
      ColumnExpression80.Table = Table1
      Column80.Expression = ColumnExpression80
      ColumnExpression81.ColumnName = "CreditNoteId"
      ColumnExpression81.Table = Table1
      Column81.Expression = ColumnExpression81
      ColumnExpression82.ColumnName = "RequiredDate"
      ColumnExpression82.Table = Table1
      Column82.Expression = ColumnExpression82
      ColumnExpression83.ColumnName = "FreightCustomerNumber"
      ColumnExpression83.Table = Table1
      Column83.Expression = ColumnExpression83
      ColumnExpression84.ColumnName = "CustomerID"
      ColumnExpression84.Table = Table1
      Column84.Expression = ColumnExpression84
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
      SelectQuery1.Columns.Add(Column64)
      SelectQuery1.Columns.Add(Column65)
      SelectQuery1.Columns.Add(Column66)
      SelectQuery1.Columns.Add(Column67)
      SelectQuery1.Columns.Add(Column68)
      SelectQuery1.Columns.Add(Column69)
      SelectQuery1.Columns.Add(Column70)
      SelectQuery1.Columns.Add(Column71)
      SelectQuery1.Columns.Add(Column72)
      SelectQuery1.Columns.Add(Column73)
      SelectQuery1.Columns.Add(Column74)
      SelectQuery1.Columns.Add(Column75)
      SelectQuery1.Columns.Add(Column76)
      SelectQuery1.Columns.Add(Column77)
      SelectQuery1.Columns.Add(Column78)
      SelectQuery1.Columns.Add(Column79)
      SelectQuery1.Columns.Add(Column80)
      SelectQuery1.Columns.Add(Column81)
      SelectQuery1.Columns.Add(Column82)
      SelectQuery1.Columns.Add(Column83)
      SelectQuery1.Columns.Add(Column84)
      SelectQuery1.Name = "vw_DespatchSalesInvoice"
      SelectQuery1.Tables.Add(Table1)
      Me.SqlDataSource2.Queries.AddRange(New DevExpress.DataAccess.Sql.SqlQuery() {SelectQuery1})
      Me.SqlDataSource2.ResultSchemaSerializable = resources.GetString("SqlDataSource2.ResultSchemaSerializable")
      '
      'DespatchSalesInvoiceReport
      '
      Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader, Me.ReportFooter, Me.PageHeader, Me.PageFooter, Me.GroupHeader1})
      Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.SqlDataSource2})
      Me.Font = New System.Drawing.Font("Tahoma", 9.0!)
      Me.Margins = New System.Drawing.Printing.Margins(20, 20, 20, 20)
      Me.PageHeight = 1169
      Me.PageWidth = 827
      Me.PaperKind = System.Drawing.Printing.PaperKind.A4
      Me.ShowPrintMarginsWarning = False
      Me.Version = "20.2"
      CType(Me.XrTable3, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.XrTable2, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.XrTable8, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.xrtTotals, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.XrTable9, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.XrTable6, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.XrTable4, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.tblFooterText, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.XrTable5, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.DespatchSalesInvoiceDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

   End Sub
End Class
