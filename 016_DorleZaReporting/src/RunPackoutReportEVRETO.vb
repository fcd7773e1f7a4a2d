' Declares the controls that make up a DevExpress XtraReport, along with a few private fields for
' per-report state. The controls are page, group, detail and footer bands, tables with their rows
' and cells, labels, a picture box, a page break and three subreports. Two typed dataset sources
' are declared, each paired with its own table adapter, plus two calculated fields. Dispose frees
' the designer's component container before handing off to the base report, so every owned
' component is released once.
#Region " Imports "

Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RunPackoutReportEVRETO
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call (disposing True) and only
        ' when it exists. Finalizer-driven calls skip it because managed objects may already be
        ' collected, and a report with no container-managed components leaves it Nothing.
        If (disposing AndAlso components IsNot Nothing) Then
            components.Dispose()
        End If
        ' The base call runs on both paths so XtraReport always releases its own bands and
        ' resources; returning early would leak them.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Friend keeps these controls visible across the assembly, and WithEvents lets methods in this
    ''' class attach to their events with Handles clauses. The detail band prints once for each data
    ''' row.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    ''' <summary>
    ''' This is the first of four group header bands, matched by five group footer bands declared
    ''' below; each pair brackets the rows of one grouping level.
    ''' </summary>
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    ''' <summary>
    ''' This typed dataset is filled through the table adapter declared next; the second dataset and
    ''' adapter pair further down follows the same pattern.
    ''' </summary>
    Friend WithEvents RunPackoutReportDatasource1 As DorleZa.Reporting.RunPackoutReportDatasource
    Friend WithEvents Vw_RunPackoutReportTableAdapter As DorleZa.Reporting.RunPackoutReportDatasourceTableAdapters.vw_RunPackoutReportTableAdapter
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    ''' <summary>
    ''' This table holds the per-row cells, while the tables declared after it hold header and total
    ''' cells for the group bands.
    ''' </summary>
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
    ''' <summary>
    ''' This picture box sits beside the organisation name, title and address labels that form the
    ''' report heading.
    ''' </summary>
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents RunPackoutReportBRADANORDatasource1 As DorleZa.Reporting.RunPackoutReportBRADANORDataSource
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
    ''' A CalculatedField is evaluated once per data row from an expression, so bound labels can
    ''' show it as if it were a column of the source.
    ''' </summary>
    Friend WithEvents AverageUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents Vw_RunPackoutReportBRADANORTableAdapter As DorleZa.Reporting.RunPackoutReportBRADANORDataSourceTableAdapters.vw_RunPackoutReportBRADANORTableAdapter
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' This is the second calculated field, evaluated per row in the same way as the one above.
    ''' </summary>
    Friend WithEvents TotalUnits As DevExpress.XtraReports.UI.CalculatedField
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblMailingAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter4 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblEntityName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblMailingAddress2 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' A page break control starts a new page at its position within the band, separating the
    ''' content above it from the content below.
    ''' </summary>
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    ''' <summary>
    ''' Each XRSubreport embeds a separate report and renders it in place; this one and the two
    ''' declared below are the only subreports here.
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
    Friend WithEvents GroupFooter5 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblPackoutReportComments As DevExpress.XtraReports.UI.XRLabel

#Region " Instance Fields "

    ''' <summary>
    ''' This is declared with a fully qualified type because that namespace is not among the imports
    ''' at the top of the file.
    ''' </summary>
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' As a reference type it stays Nothing until assigned, so any code that reads it must assign
    ''' it first or check for Nothing.
    ''' </summary>
    Private _packrunIds As List(Of Integer)
    ''' <summary>
    ''' This one line declares two Decimal fields, and each starts at 0D until set.
    ''' </summary>
    Private _rejectTces, _rejectTrays As Decimal
    ''' <summary>
    ''' It starts False, so summary behaviour stays off unless it is set explicitly.
    ''' </summary>
    Private _IsSummmary As Boolean

#End Region

End Class
