' Declares the layout of a DevExpress XtraReport: bands, tables, cells, labels, three subreport
' slots, two typed datasets with their table adapters, and two calculated fields. Each of these is
' a Friend WithEvents field, so handlers in this class can attach to its events with Handles
' clauses. Four private fields hold the report's working state: a system-arguments object, a list
' of integer packrun ids, and two Decimal reject totals. Dispose releases the designer's component
' container before the base report disposes itself.
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.RegistryWrappers

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class RunPackoutReportASP
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Visual Studio DevExpress Report Designer.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The detail band prints once for each row of the bound data source, while the group header
    ''' and footer bands wrap each group of rows. Any band or control renamed here must also be
    ''' renamed wherever Handles clauses or code refer to it.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    ''' <summary>
    ''' GroupHeader1 to GroupHeader4 and GroupFooter1 to GroupFooter5 are separate bands, so the
    ''' counts of headers and footers need not match.
    ''' </summary>
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    ''' <summary>
    ''' A typed dataset and its table adapter form a pair: the adapter fills the dataset's view
    ''' table, and controls bound to that table read from it.
    ''' </summary>
    Friend WithEvents RunPackoutReportDatasource1 As RunPackoutReportDatasource
    Friend WithEvents Vw_RunPackoutReportTableAdapter As RunPackoutReportDatasourceTableAdapters.vw_RunPackoutReportTableAdapter
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents tableDetail As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTCEsdetail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfGrade As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblAverageSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTCETotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfGradeTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPercentOfTotalTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand
    ''' <summary>
    ''' XRPageInfo draws page-level information such as the page number, so it belongs in the page
    ''' footer rather than in a data band.
    ''' </summary>
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLine3 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' This is a second typed dataset with its own adapter, separate from the first pair. Rows in
    ''' one dataset are not shared with the other.
    ''' </summary>
    Friend WithEvents RunPackoutReportBRADANORDatasource1 As RunPackoutReportBRADANORDataSource
    Friend WithEvents GroupHeader4 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter2 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable8 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalTCEMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMarketablePercent As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' A CalculatedField evaluates its expression against the current row and can be bound like a
    ''' column. It therefore depends on the column names of the data source it is attached to.
    ''' </summary>
    Friend WithEvents AverageUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents Vw_RunPackoutReportBRADANORTableAdapter As RunPackoutReportBRADANORDataSourceTableAdapters.vw_RunPackoutReportBRADANORTableAdapter
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents TotalUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblMailingAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter4 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblEntityName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMailingAddress2 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' XRPageBreak starts a new page at the point where it sits in its band, so whatever follows it
    ''' prints on a fresh page.
    ''' </summary>
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    ''' <summary>
    ''' An XRSubreport renders a separate report inside its host band. That nested report has its
    ''' own data source and layout.
    ''' </summary>
    Friend WithEvents XrSubRejectAnalysis As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPackDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblPickDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblKgsDetail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblKGsTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lbllblTotalKGMarketable As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrSubSummaryYTD As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTraysComment As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrSubPackrunSizeData As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGroupCount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalCount As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter5 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel

    ''' <summary>
    ''' Typed by the ISystemArguments interface imported from Torvovia.Interfaces. It is Nothing
    ''' until assigned, so any member read from it before then throws a NullReferenceException.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Declared without an initializer, so it is Nothing, not an empty list, until a list is
    ''' assigned.
    ''' </summary>
    Private _packrunIds As List(Of Integer)
    ''' <summary>
    ''' Decimal fields start at 0, so a total that is never set reads as zero rather than failing.
    ''' </summary>
    Private _rejectTces As Decimal
    Private _rejectTrays As Decimal

    ''' <summary>
    ''' With Just My Code enabled, the debugger steps over this method instead of stopping in it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is Nothing when the designer added no components. When
        ' disposing is False, the call comes from finalization, and managed objects must not be
        ' touched then.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases, so the XtraReport releases its own bands and resources
        ' even when no container exists.
        MyBase.Dispose(disposing)
    End Sub

End Class
