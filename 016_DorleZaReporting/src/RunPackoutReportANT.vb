' Declares the layout of a DevExpress XtraReport: margin, page, group, detail and footer bands
' hold tables, labels, a logo picture box, page info, a page break and three subreports. Two typed
' data sources are declared, each paired with its own table adapter, along with two calculated
' fields. Every control and component field is declared WithEvents, so handlers can attach to it
' with Handles clauses. Four further private fields hold system arguments, a list of integer ids
' and two decimal reject figures. Dispose releases the designer's component container before the
' base report cleans up.
Imports DevExpress.XtraExport.Helpers
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports DevExpress
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.XtraExport.Csv
Imports System.ComponentModel.Design
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraReports
Imports Microsoft.Win32
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core.Core
Imports Torvovia.Reporting.General
Imports DorleZa.ApplicationLogic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RunPackoutReportANT
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Margin bands print on every page, the detail band once per data row, and the report footer
    ''' once after the last row. The group header and footer bands declared below repeat around each
    ''' group of rows.
    ''' </summary>
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ReportFooter As DevExpress.XtraReports.UI.ReportFooterBand
    ''' <summary>
    ''' Both this data source and RunPackoutReportBRADANORDatasource1 are declared with their own table
    ''' adapters. Each adapter fills only the data source type it is paired with.
    ''' </summary>
    Friend WithEvents RunPackoutReportDatasource1 As RunPackoutReportDatasource
    ''' <summary>
    ''' Typed table adapter generated for the vw_RunPackoutReport view. Its queries load rows into
    ''' the matching table of RunPackoutReportDatasource and into no other data source type.
    ''' </summary>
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
    ''' XRPageInfo prints page information, such as the page number, when the report renders. It
    ''' needs no data binding.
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
    ''' <summary>
    ''' The picture box shows an image only once an image or image source is assigned. An unset
    ''' picture box prints as empty space.
    ''' </summary>
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' A report's DataSource property holds a single object. So in any one run, only one of the two
    ''' declared data sources feeds the report's own bound controls.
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
    ''' A CalculatedField derives a value for each row from an expression. Bindings and summaries
    ''' can use it like an ordinary data column. Its expression is set where the field is
    ''' initialized, not in this declaration.
    ''' </summary>
    Friend WithEvents AverageUnits As DevExpress.XtraReports.UI.CalculatedField
    ''' <summary>
    ''' Adapter paired only with RunPackoutReportBRADANORDatasource1. The two adapters are separate
    ''' types, so a change to one view's columns leaves the other adapter's typed table untouched.
    ''' </summary>
    Friend WithEvents Vw_RunPackoutReportBRADANORTableAdapter As RunPackoutReportBRADANORDataSourceTableAdapters.vw_RunPackoutReportBRADANORTableAdapter
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    ''' <summary>
    ''' Second calculated field. Like AverageUnits, it is evaluated per row and can be summed in
    ''' group and footer bands.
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
    ''' Forces a new page at the point where it sits in its band. Content after it starts on a fresh
    ''' page.
    ''' </summary>
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    ''' <summary>
    ''' Each XRSubreport, this one and the two declared further down, renders another report inside
    ''' its host band. The hosted report brings its own bands and data, separate from the outer
    ''' report's data source.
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
    ''' Reference-type fields start as Nothing. Any member that reads _sysArgs or _packrunIds before
    ''' they are assigned gets Nothing, and calling a method on that value throws a
    ''' NullReferenceException.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    Private _packrunIds As List(Of Integer)
    ''' <summary>
    ''' Decimal fields default to 0. Until they are assigned, any value derived from these reject
    ''' figures reflects zero rejects.
    ''' </summary>
    Private _rejectTces As Decimal
    Private _rejectTrays As Decimal

    ''' <summary>
    ''' DebuggerNonUserCode tells the debugger to treat Dispose as non-user code. With Just My Code
    ''' enabled, stepping passes over it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True only on an explicit Dispose call. During finalization it is
        ' False, and other managed objects may already be gone. The Nothing check covers a report
        ' whose component container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run whatever the disposing flag is, so XtraReport releases its own
        ' bands and resources. It comes after the container is disposed, so the report's own
        ' components are released first.
        MyBase.Dispose(disposing)
    End Sub
End Class
