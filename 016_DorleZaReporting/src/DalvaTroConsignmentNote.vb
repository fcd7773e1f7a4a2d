' Designer-generated half of a DevExpress XtraReport that lays out a consignment note. It declares
' the report's bands (margins, report and page headers and footers, detail, and three group
' header/footer pairs), the tables, rows, cells and labels inside them, a logo picture box and
' three subreports. Two typed datasets with their table adapters are held as fields, one for
' consignment-note rows and one for delivery-docket rows. Dispose releases the designer's
' component container before the base report tears down its own controls. A few private fields
' carry state for the other half of the partial class: system arguments, an export flag, the
' current despatch id and an NTL paperwork flag.
#Region " Namespaces "
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DalvaTroConsignmentNote
	Inherits DevExpress.XtraReports.UI.XtraReport

	'Required by the Report Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Report Designer
	'It can be modified using the Report Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerNonUserCode>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' The container is disposed only when disposing is True, meaning Dispose was called
		' explicitly rather than from a finalizer, where other managed objects may already be
		' gone. The Nothing check covers a report whose container was never created.
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		' The base call runs in every case, even when components is Nothing, so XtraReport can
		' still release its bands, controls and data bindings.
		MyBase.Dispose(disposing)
	End Sub

	''' <summary>
	''' WithEvents on these fields lets methods in the other half of the partial class attach to
	''' band and control events with Handles clauses. Those handlers stay attached even if a field
	''' is reassigned.
	''' </summary>
	Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
	Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
	Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
	Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
	Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
	Friend WithEvents lblReportTitle As DevExpress.XtraReports.UI.XRLabel
	Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
	Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
	Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
	Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
	Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
	''' <summary>
	''' Each typed dataset is paired with the table adapter on the next line. The adapter is what
	''' fills the dataset's view table, so the dataset has no rows until its adapter's fill runs.
	''' </summary>
	Friend WithEvents ConsignmentNoteDataSource1 As ConsignmentNoteDataSource
	Friend WithEvents Vw_ConsignmentNoteTableAdapter As ConsignmentNoteDataSourceTableAdapters.vw_ConsignmentNoteTableAdapter
	''' <summary>
	''' This is a second dataset and adapter for delivery-docket rows, so the report can be bound to
	''' either view.
	''' </summary>
	Friend WithEvents DeliveryDocketDataSource1 As DeliveryDocketDataSource
	Friend WithEvents Vw_DeliveryDocketTableAdapter As DeliveryDocketDataSourceTableAdapters.vw_DeliveryDocketTableAdapter
	''' <summary>
	''' From this point, control types are written without the DevExpress.XtraReports.UI prefix.
	''' They resolve through the Imports at the top of the file, so removing that Imports would
	''' break these declarations.
	''' </summary>
	Friend WithEvents GroupHeader2 As GroupHeaderBand
	Friend WithEvents XrTable11 As XRTable
	Friend WithEvents XrTableRow10 As XRTableRow
	Friend WithEvents XrTableCell6 As XRTableCell
	''' <summary>
	''' Cells with PalletInd in their names appear in the header row, the detail row and the totals
	''' row. A change to one pallet-indicator column usually needs the matching cells in the other
	''' rows changed too.
	''' </summary>
	Friend WithEvents xrCellPalletInd1 As XRTableCell
	Friend WithEvents XrTableCell9 As XRTableCell
	Friend WithEvents XrTableCell11 As XRTableCell
	Friend WithEvents XrTableCell12 As XRTableCell
	Friend WithEvents XrTableCell14 As XRTableCell
	Friend WithEvents lblQuantityTitle As XRTableCell
	Friend WithEvents XrTableCell78 As XRTableCell
	Friend WithEvents XrTableCell82 As XRTableCell
	Friend WithEvents XrTableCell81 As XRTableCell
	Friend WithEvents XrTableCell80 As XRTableCell
	Friend WithEvents XrTableCell79 As XRTableCell
	Friend WithEvents XrTable2 As XRTable
	Friend WithEvents XrTableRow7 As XRTableRow
	Friend WithEvents XrTableCell2 As XRTableCell
	Friend WithEvents XrTableCell4 As XRTableCell
	Friend WithEvents XrTableCell8 As XRTableCell
	Friend WithEvents XrTableCell10 As XRTableCell
	Friend WithEvents XrTableCell23 As XRTableCell
	Friend WithEvents XrTableCell24 As XRTableCell
	Friend WithEvents XrTableCell31 As XRTableCell
	Friend WithEvents XrTableCell32 As XRTableCell
	Friend WithEvents XrTableRow8 As XRTableRow
	Friend WithEvents XrTableCell33 As XRTableCell
	Friend WithEvents XrTableCell34 As XRTableCell
	Friend WithEvents XrTableCell37 As XRTableCell
	Friend WithEvents XrTableCell41 As XRTableCell
	Friend WithEvents XrTableCell45 As XRTableCell
	Friend WithEvents XrTableCell47 As XRTableCell
	Friend WithEvents XrTableCell48 As XRTableCell
	Friend WithEvents lblTempRecPallet1 As XRTableCell
	Friend WithEvents XrTableRow9 As XRTableRow
	Friend WithEvents XrTableCell89 As XRTableCell
	Friend WithEvents lblConsignee As XRTableCell
	Friend WithEvents XrTableCell91 As XRTableCell
	Friend WithEvents XrTableCell92 As XRTableCell
	Friend WithEvents lblLoadDate As XRTableCell
	Friend WithEvents XrTableCell94 As XRTableCell
	Friend WithEvents XrTableCell95 As XRTableCell
	Friend WithEvents lblTempRecPallet2 As XRTableCell
	Friend WithEvents XrTableRow25 As XRTableRow
	Friend WithEvents XrTableCell97 As XRTableCell
	Friend WithEvents XrTableCell98 As XRTableCell
	Friend WithEvents XrTableCell99 As XRTableCell
	Friend WithEvents XrTableCell100 As XRTableCell
	Friend WithEvents XrTableCell101 As XRTableCell
	Friend WithEvents XrTableCell102 As XRTableCell
	Friend WithEvents XrTableCell103 As XRTableCell
	Friend WithEvents XrTableCell104 As XRTableCell
	Friend WithEvents lblDispatchRef As XRLabel
	Friend WithEvents XrTable1 As XRTable
	Friend WithEvents XrTableRow1 As XRTableRow
	Friend WithEvents lblPallet As XRTableCell
	Friend WithEvents XrTableCell15 As XRTableCell
	Friend WithEvents XrTableCell16 As XRTableCell
	Friend WithEvents XrTableCell17 As XRTableCell
	Friend WithEvents XrTableCell19 As XRTableCell
	Friend WithEvents XrTableCell20 As XRTableCell
	Friend WithEvents XrTableCell21 As XRTableCell
	Friend WithEvents XrTableCell22 As XRTableCell
	Friend WithEvents lblPackDate As XRTableCell
	Friend WithEvents XrTableCell26 As XRTableCell
	Friend WithEvents lblQuantity As XRTableCell
	Friend WithEvents lblPalletInd1 As XRTableCell
	Friend WithEvents lblPalletInd2 As XRTableCell
	Friend WithEvents lblPackrun As XRTableCell
	Friend WithEvents XrTableCell35 As XRTableCell
	Friend WithEvents xrCellPalletInd2 As XRTableCell
	Friend WithEvents XrTableCell3 As XRTableCell
	Friend WithEvents XrTableCell5 As XRTableCell
	Friend WithEvents XrTable3 As XRTable
	Friend WithEvents XrTableRow2 As XRTableRow
	Friend WithEvents lblTotal As XRTableCell
	Friend WithEvents XrTableCell29 As XRTableCell
	Friend WithEvents XrTableCell30 As XRTableCell
	Friend WithEvents XrTableCell36 As XRTableCell
	Friend WithEvents XrTableCell38 As XRTableCell
	Friend WithEvents XrTableCell39 As XRTableCell
	Friend WithEvents XrTableCell40 As XRTableCell
	Friend WithEvents XrTableCell42 As XRTableCell
	Friend WithEvents XrTableCell43 As XRTableCell
	Friend WithEvents XrTableCell44 As XRTableCell
	''' <summary>
	''' The totals cells line up with the detail cells for quantity, the two pallet indicators and
	''' count (lblQuantity, lblPalletInd1/2, xrCellCountValue).
	''' </summary>
	Friend WithEvents lblQuantityTotal As XRTableCell
	Friend WithEvents xrCellPalletInd1Total As XRTableCell
	Friend WithEvents xrCellPalletInd2Total As XRTableCell
	Friend WithEvents XrTableCell51 As XRTableCell
	Friend WithEvents XrTableCell52 As XRTableCell
	Friend WithEvents GroupFooter2 As GroupFooterBand
	Friend WithEvents XrLabel1 As XRLabel
	Friend WithEvents XrLabel2 As XRLabel
	Friend WithEvents XrLabel3 As XRLabel
	Friend WithEvents XrLabel4 As XRLabel
	Friend WithEvents XrLabel5 As XRLabel
	Friend WithEvents XrLabel6 As XRLabel
	Friend WithEvents XrLabel7 As XRLabel
	Friend WithEvents XrLabel8 As XRLabel
	Friend WithEvents XrLabel9 As XRLabel
	Friend WithEvents XrLabel10 As XRLabel
	Friend WithEvents XrTableCell7 As XRTableCell
	Friend WithEvents GroupFooter3 As GroupFooterBand
	''' <summary>
	''' The three subreports are separate reports embedded in group footer and header bands. Each is
	''' rendered once per instance of the band that holds it.
	''' </summary>
	Friend WithEvents XrSubHandlingUnit As XRSubreport
	Friend WithEvents XrSubPalletType As XRSubreport
	Friend WithEvents GroupHeader3 As GroupHeaderBand
	Friend WithEvents XrSubSizeSummary As XRSubreport
	Friend WithEvents XrTableCell28 As XRTableCell
	Friend WithEvents XrTableCell25 As XRTableCell
	Friend WithEvents XrTableCell53 As XRTableCell
	Friend WithEvents lblDespatchInstructions As XRLabel
	Friend WithEvents xrCellCountValue As XRTableCell
	Friend WithEvents xrCellCountTotal As XRTableCell
	Friend WithEvents xrCellCount As XRTableCell

#Region " Variables "

	''' <summary>
	''' The system arguments come in through the ISystemArguments interface from the imported
	''' Torvovia.Interfaces namespace. That keeps the report independent of any concrete settings
	''' class.
	''' </summary>
	Private _sysArgs As ISystemArguments

	''' <summary>
	''' This flag defaults to False until it is set, so the report behaves as a non-export note
	''' unless told otherwise.
	''' </summary>
	Private _isExport As Boolean

	' Used to store pallet currently being printed
	' Used to store the currently deal with despatch item id
	Private _despatchId As Integer
	' Used to indicate whether NTL paper work is to be used
	Private _useNTLDocs As Boolean
	' Used to indicate whether the data has been allocated to variables and should not be reallocated

#End Region

End Class
