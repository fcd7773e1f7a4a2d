' Builds a printable pick ticket report on a DevExpress XtraReport whose controls, bands and SQL
' data sources are declared as designer fields here. The constructor lays out the controls and
' keeps the system arguments. Just before the report header prints, a handler reads the current
' data row to fill the organisation and shipping details. It then uses the DespatchID to look up
' whether the despatch is revised, prefixing the title if so. Finally it hides the notes label
' when the row has no pick ticket comments.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports System.Linq


Partial Public Class SELRETORPickTicket
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' WithEvents lets handlers bind to these controls and bands through Handles clauses;
    ''' InitializeComponent creates them, so they are Nothing until the constructor has run it.
    ''' </summary>
    Friend WithEvents XrTableRow11 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow12 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow14 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow15 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow17 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow32 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblOrganisationName As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents SqlDataSource1 As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ghPackagingMaterials As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents gfPackagingMaterials As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblNotes As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents xrPackagingMaterialSubReport As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents SqlDataSource2 As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell42 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPallets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell26 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPrintDate As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable7 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow19 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell41 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell44 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell45 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell46 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell47 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow24 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell48 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalPallets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTitle As DevExpress.XtraReports.UI.XRLabel

    ''' <summary>
    ''' Supplied once by the constructor and read in the header handler by ReportHelper and by the
    ''' Despatch business object, so it must be set before the report renders.
    ''' </summary>
    Private Property _sysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' InitializeComponent must come first so the controls exist before any handler can use
        ' them alongside these arguments.
        _sysArgs = sysArgs
    End Sub

    Dim _count As Integer = 0

    ''' <summary>
    ''' Reads GetCurrentColumnValue from the report's current data row, so the values come from
    ''' whichever row is current when the header band is printed.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint
        ReportHelper.SetOrganisationDetails(_sysArgs, Me)

        SetShippingDetails()

        ' CInt converts the boxed column value and throws if it cannot be read as an integer, such
        ' as a DBNull DespatchID.
        Dim despatchId = CInt(GetCurrentColumnValue("DespatchID"))

        Dim despatchBO = New BusinessObjects.Despatch(_sysArgs)
        ' The property list names only Revised, the one value this handler reads from the loaded
        ' despatch.
        despatchBO.OpenRecordWithProperties(New BusinessObjects.Despatch.FilterArguments With {.Id = despatchId},
                                            {"Revised"})

        ' The Contains check keeps a repeated header print from stacking prefixes: a title "Pick
        ' Ticket" becomes "Revised: Pick Ticket" once, and a later pass sees "Revised" and leaves
        ' it unchanged; the check is case sensitive.
        If despatchBO.Revised AndAlso lblTitle.Text.Contains("Revised") = False Then
            lblTitle.Text = $"Revised: {lblTitle.Text}"
        End If

        ' Drops the local reference once Revised has been read, since nothing later in the handler
        ' uses the business object.
        despatchBO = Nothing

        ' The notes section is hidden only when the comments are null or compare equal to an empty
        ' string. A comment of just spaces still shows it.
        If Convert.ToString(GetCurrentColumnValue("PickTicketComments")) = "" Then
            lblNotes.Visible = False
        End If

    End Sub

End Class
