' Declares the controls of a consignment transport note report (tables, rows, cells, labels, group
' header and footer bands, and subreports) together with two typed datasets and their table
' adapters, and supplies the report's constructor. The class inherits from the DevExpress
' XtraReport, so these fields are the handles through which the rest of the class reaches the
' printed layout. The constructor first has InitializeComponent build the controls, then keeps the
' system arguments it was given for later use. Because every control is declared WithEvents,
' methods of the class can subscribe to their events declaratively.
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting.ReportData_PLT
Imports DorleZa.ApplicationLogic.ProductLogic
Imports DorleZa.BusinessObjects.AddressLogic
Imports DorleZa.Interfaces.ReportsInterfaces
Imports DorleZa.Reporting.ReportData_PLT.Pallet
Imports DorleZa.Reporting.ReportData_Despatch.Despatch
Imports DorleZa.Reporting.ReportData_Consignment.Consignment

Partial Public Class ConsignmentTransportNote
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region " Access Methods "

    ''' <summary>
    ''' Each WithEvents field holds a reference to one control of the report layout. Declaring it
    ''' WithEvents lets a method of this class attach to that control's events with a Handles
    ''' clause, and assigning a new object to the field moves those handlers onto the new object.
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
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    ''' <summary>
    ''' The adapter type sits in the TableAdapters namespace named after ConsignmentNoteDataSource,
    ''' which is the pattern typed datasets use for the adapters that fill their tables.
    ''' </summary>
    Friend WithEvents ConsignmentNoteDataSource1 As ConsignmentNoteDataSource
    Friend WithEvents Vw_ConsignmentNoteTableAdapter As ConsignmentNoteDataSourceTableAdapters.vw_ConsignmentNoteTableAdapter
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
    ''' A second dataset and adapter pair serves the delivery docket view, so the report carries two
    ''' separate data sources beside each other.
    ''' </summary>
    Friend WithEvents DeliveryDocketDataSource1 As DeliveryDocketDataSource
    Friend WithEvents Vw_DeliveryDocketTableAdapter As DeliveryDocketDataSourceTableAdapters.vw_DeliveryDocketTableAdapter
    ''' <summary>
    ''' Subreport controls embed another report inside this one, so their content comes from the
    ''' report each one is given, not from the cells declared here.
    ''' </summary>
    Friend WithEvents subPackType As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subPalletType As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srHandlingUnitSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srPalletSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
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
    Friend WithEvents lblGardeLinConsigneeAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSourceAddress As DevExpress.XtraReports.UI.XRLabel

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Takes the system arguments as an interface, so any implementation of ISystemArguments can be
    ''' passed in.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        InitializeComponent()
        ' The arguments are stored only after InitializeComponent returns, so any code that runs
        ' while the controls are being built would still find _sysArgs at its default value.
        _sysArgs = sysArgs
    End Sub

#End Region

End Class
