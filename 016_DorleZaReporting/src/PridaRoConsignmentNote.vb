' Declares the layout controls and data components of a report derived from DevExpress XtraReport.
' The controls are tables built from rows and cells, two pairs of group header and footer bands,
' and one free-standing label. The data components are two typed datasets, each paired with its
' own table adapter. Two private auto-properties hold an integer despatch identifier and a Boolean
' switch, and they keep their defaults of 0 and False until something assigns them. Every member
' here is a declaration only, and nothing in this class body assigns or reads them.
Imports Torvovia.Core


Partial Public Class PridaRoConsignmentNote
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Friend makes each control reachable from anywhere in the same assembly. WithEvents lets
    ''' methods attach to a control's events through Handles clauses. Such a field is Nothing until
    ''' an instance is assigned, so touching it earlier raises a null reference error.
    ''' </summary>
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow17 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblDestinationAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblDestinationAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow19 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblDestinationAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable8 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow26 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell38 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell39 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell40 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell41 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' This band pairs with GroupFooter1 on the next line, and GroupHeader2 and GroupFooter2 form a
    ''' second pair. In XtraReports a group header prints before each group of detail rows and its
    ''' footer prints after that group.
    ''' </summary>
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    ''' <summary>
    ''' This typed dataset is paired with the adapter on the next line. A typed table adapter loads
    ''' rows into a table of its own dataset type, so this dataset stays empty until its adapter
    ''' runs.
    ''' </summary>
    Friend WithEvents ConsignmentNoteDataSource1 As DorleZa.Reporting.ConsignmentNoteDataSource
    Friend WithEvents Vw_ConsignmentNoteTableAdapter As DorleZa.Reporting.ConsignmentNoteDataSourceTableAdapters.vw_ConsignmentNoteTableAdapter
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow23 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblFreightCharges As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow24 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGST As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' This is a second dataset and adapter pair of a different dataset type from the first pair.
    ''' Each adapter can therefore load only its own dataset.
    ''' </summary>
    Friend WithEvents DeliveryDocketDataSource1 As DorleZa.Reporting.DeliveryDocketDataSource
    Friend WithEvents Vw_DeliveryDocketTableAdapter As DorleZa.Reporting.DeliveryDocketDataSourceTableAdapters.vw_DeliveryDocketTableAdapter
    ''' <summary>
    ''' Unlike the numbered tables, this XRTable has a descriptive name, so code can address the
    ''' whole table at once rather than each of its cells.
    ''' </summary>
    Friend WithEvents xrtPalletSummary As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow29 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow30 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblPalletsOut As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell47 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow31 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblGarnevikDeliveryDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGarnevikEstimatedArrivalDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable11 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPallets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblQuantity As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable10 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow28 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblPalletBinTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell49 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell37 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblBinsOut As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable9 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow27 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell43 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell45 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' This is the only XRLabel among these fields, and every other text holder is an XRTableCell.
    ''' Because XRTableRow holds cells, this label is not part of any table row.
    ''' </summary>
    Friend WithEvents lblIsBin As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell

#Region "Private Variables"

    ''' <summary>
    ''' Private and auto-implemented, so only this class can read or set it. It reads 0 until
    ''' assigned, and because 0 is also a valid Integer, its value alone cannot show whether it was
    ''' ever set.
    ''' </summary>
    Private Property despatchId As Integer
    ''' <summary>
    ''' It defaults to False, so any check of it behaves as switched off until something sets it to
    ''' True.
    ''' </summary>
    Private Property showPackagingSummaryOnStandardConsignmentNote As Boolean

#End Region


End Class
