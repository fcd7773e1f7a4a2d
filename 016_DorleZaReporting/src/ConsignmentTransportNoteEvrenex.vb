' Declares the controls and constructors of a DevExpress XtraReport that prints a consignment
' transport note. The Friend WithEvents fields hold its tables, rows, cells, group bands and
' subreports, plus two typed data sources with their table adapters: one for consignment-note rows
' and one for delivery-docket rows. Both constructors follow the same order. They run the base
' report constructor, call InitializeComponent, and then store the system arguments in _sysArgs.
' Only the two-argument constructor also records the despatch and reads the packaging summary
' setting, which must come after _sysArgs is set.
Option Strict On
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting


Partial Public Class ConsignmentTransportNoteEvrenex
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Declaring these fields WithEvents lets methods in this class bind to the controls' events
    ''' with Handles clauses. If a new control instance is assigned to one of these fields, those
    ''' handlers move to the new instance, and the old instance stops raising them here.
    ''' </summary>
    Friend WithEvents XrTableRow15 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblSourceAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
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
    Friend WithEvents XrTable9 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow27 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell42 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell43 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell44 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell45 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable10 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow28 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell46 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell49 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' The group header and the two group footers are separate bands. A group footer prints after
    ''' the detail rows of its group, so cells placed there show per-group values such as totals
    ''' rather than per-row values.
    ''' </summary>
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    ''' <summary>
    ''' This is a typed dataset and its table adapter for the vw_ConsignmentNote view. The adapter
    ''' fills the dataset's table, and the report's bound cells read from that table.
    ''' </summary>
    Friend WithEvents ConsignmentNoteDataSource1 As DorleZa.Reporting.ConsignmentNoteDataSource
    Friend WithEvents Vw_ConsignmentNoteTableAdapter As DorleZa.Reporting.ConsignmentNoteDataSourceTableAdapters.vw_ConsignmentNoteTableAdapter
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow23 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblFreightCharges As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow24 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGST As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow25 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalPallets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' This is a second typed dataset and adapter pair, for the vw_DeliveryDocket view. It is held
    ''' alongside the consignment-note source, so the note can draw on both views.
    ''' </summary>
    Friend WithEvents DeliveryDocketDataSource1 As DorleZa.Reporting.DeliveryDocketDataSource
    Friend WithEvents Vw_DeliveryDocketTableAdapter As DorleZa.Reporting.DeliveryDocketDataSourceTableAdapters.vw_DeliveryDocketTableAdapter
    ''' <summary>
    ''' Each XRSubreport embeds a separate report and renders it in place within the band that
    ''' contains it. These four fields hold the pack type, pallet type, handling unit summary and
    ''' pallet summary subreports.
    ''' </summary>
    Friend WithEvents subPackType As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subPalletType As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srHandlingUnitSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srPalletSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' xrtPalletSummary is a plain table, distinct from the srPalletSummary subreport declared
    ''' above, so the two can be shown or hidden independently.
    ''' </summary>
    Friend WithEvents xrtPalletSummary As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow29 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow30 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblPalletsOut As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell37 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell47 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow31 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblGarnevikDeliveryDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGarnevikEstimatedArrivalDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand

    ''' <summary>
    ''' The despatch this note is built for. Only the two-argument constructor assigns it.
    ''' </summary>
    Private Property despatchId As Integer
    ''' <summary>
    ''' Taken from the application registry when the note is constructed, not looked up at print
    ''' time.
    ''' </summary>
    Private Property showPackagingSummaryOnStandardConsignmentNote As Boolean

    ''' <summary>
    ''' This overload sets neither despatchId nor the packaging summary flag, so they keep their
    ''' defaults of 0 and False. The setting is never read on this path.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        ' An explicit MyBase.New must be the first statement of a Visual Basic constructor. The
        ' base XtraReport therefore exists before InitializeComponent runs.
        MyBase.New()

        InitializeComponent()
        ' This assignment comes after InitializeComponent, so _sysArgs is still unset while
        ' InitializeComponent runs.
        _sysArgs = sysArgs

    End Sub

    ''' <summary>
    ''' Builds the note for a single despatch. This constructor also decides whether the packaging
    ''' summary is shown.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal despatchId As Integer)
        MyBase.New()

        InitializeComponent()

        ' Me. is required here because the constructor parameter has the same name as the
        ' property. Without it, the parameter would be assigned to itself and the property would
        ' stay 0.
        Me.despatchId = despatchId
        _sysArgs = sysArgs
        ' The setting is read once here, so this note keeps the value it had when it was built,
        ' even if the setting changes before printing. AppReg receives _sysArgs, so the assignment
        ' on the line above must stay before this call.
        showPackagingSummaryOnStandardConsignmentNote = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).ShowPackagingSummaryOnStandardConsignmentNote

    End Sub


End Class
