' Builds a year-to-date packrun summary subreport on a DevExpress XtraReport. The constructor
' takes the system arguments and a table of year-to-date rows, keeps the arguments, and reduces
' the rows to standard packruns. Nothing is filled in when the object is built. The work waits
' until GroupFooter2 is about to print, when two load steps run in a fixed order against the table
' cells and labels declared here.
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Enumerators


Partial Public Class PackrunSummaryYTDSubVelralin
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Layout controls created by the designer part of this partial class. WithEvents lets methods
    ''' in this class attach to their events with Handles clauses.
    ''' </summary>
    Friend WithEvents lblYtdKgsReceived As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableBins As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow20 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell65 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblBinsReceivedUnits As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable21 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblYtdBinsReceived As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable18 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable19 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow19 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell62 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblYtdComment As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblYtdClass3Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblClass3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass3Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable29 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow29 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable28 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow28 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable27 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow27 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblYtdSummaryClass1AvgSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableC1AvgSize As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow26 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSummaryClass1AvgSize As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblYtdSummaryClass1Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents xrTableC1trays As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSummaryClass1Tces As DevExpress.XtraReports.UI.XRTableCell

    Private _reportTitle As String = ""
    ''' <summary>
    ''' The caller's system arguments, kept for the report's lifetime. The constructor stores them
    ''' as given, with no check for Nothing.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private _ytdData As DataTable
    ''' <summary>
    ''' InitializeComponent is called first so the controls above exist before any field is set. A
    ''' ytdData of Nothing makes AsEnumerable throw here, at construction, rather than later at
    ''' print time.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, ytdData As DataTable)
        InitializeComponent()
        mSysArgs = sysArgs
        ' Only standard packruns are kept for the year-to-date figures. When no row matches,
        ' an empty table with the same columns is kept instead. Each row
        ' must have a PackrunTypeID column.
        _ytdData = Torvovia.Core.RadExtensions.CopyToDataTableElseClone(ytdData.AsEnumerable().Where(Function(w) w("PackrunTypeID") = PackrunTypeIndex.Standard))
    End Sub
    ''' <summary>
    ''' Handles the whole report's BeforePrint. Its body is empty, so no data is loaded at this
    ''' stage.
    ''' </summary>
    Private Sub PackrunSummaryYTDSub_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint

    End Sub
    Private Sub lblGradeTotal_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs)
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs)
    End Sub

    ''' <summary>
    ''' Runs each time GroupFooter2 is about to print, so loading happens per footer pass rather
    ''' than once at construction. LoadPackrunSummaryData is always called before LoadYTDSummary,
    ''' one after the other in the same pass, so keep that order when adding steps.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        LoadPackrunSummaryData()
        LoadYTDSummary()
    End Sub
End Class
