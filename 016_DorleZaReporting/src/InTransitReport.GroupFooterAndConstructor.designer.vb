Partial Public Class InTransitReport
    Inherits Torvovia.Reporting.BaseReportPortrait
    Friend WithEvents Group1FooterXrTableRowCellSuburb As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellCityTown As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellCountry As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellPostalCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellPobox As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellPacks As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellProductCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellProductDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellFruitPerPack As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellWeight As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellProduceCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellProduceDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellEstimatedArrivalDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellPrice As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellTransportCost As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellPackDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellProductGroupCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellProductGroupDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellPalletSpaces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellVarietyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellVarietyDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellGradeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellGradeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellProductSizeCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellProductSizeDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellHandlingUnitCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellHandlingUnitDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellLabelProductText As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellCurrencyCode As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellExchangeRate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellPriceDefaultCurrency As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellCustomOrderNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents Group1FooterXrTableRowCellPalletNumber As DevExpress.XtraReports.UI.XRTableCell

    Public Sub New(sysargs As Torvovia.Interfaces.ISystemArguments, szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()
    End Sub
End Class
