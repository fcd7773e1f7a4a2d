' Builds a printable credit note from a DataTable. The constructor fetches the table for one
' credit note id and binds it as the report's DataSource. Event handlers then fill the report as
' it prints: the header takes the sender address from the first row, each group header
' recalculates that row's price fields, and the footer sums GST and totals and attaches the
' optional pallet and handling-unit subreports. The GST mode and system arguments captured in the
' constructor are read again by the footer handler.
Imports DevExpress.XtraPrinting
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.GSTModeHelper
Imports Torvovia.Interfaces
Imports System.Drawing.Printing
Imports Torvovia.Core
Public Class CreditNote
    Private mSysArgs As ISystemArguments
    Private mCreditNoteId As Integer
    Private oGSTMode As DorleZa.BusinessObjects.GSTModeHelper.GSTMode

#Region "Load in data for the report	"

    ''' <summary>
    ''' A failed cast is caught, so this returns Nothing instead of throwing when the DataSource is
    ''' not a DataTable.
    ''' </summary>
    Public ReadOnly Property DespatchDS As DataTable
        Get
            Try
                Return CType(Me.DataSource, DataTable)
            Catch
                Return Nothing
            End Try
        End Get
    End Property

#End Region

    Public Property Address As String
        Get
            Return Me.lblAddress.Text
        End Get
        Set(value As String)
            Me.lblAddress.Text = value
        End Set
    End Property

    Public Property GSTRateLabel As String
        Get
            Return Me.lblGSTRate.Text
        End Get
        Set(value As String)
            Me.lblGSTRate.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The setter writes the value as a dollar amount with two decimals, so 12.5 shows as "$12.50".
    ''' </summary>
    Public Property GST As Decimal
        Get
            Return CDec(Me.lblGST.Text)
        End Get
        Set(value As Decimal)
            Me.lblGST.Text = String.Format("{0:$0.00}", value)
        End Set
    End Property

    Public Property Total As Decimal
        Get
            Return CDec(Me.lblTotal.Text)
        End Get
        Set(value As Decimal)
            Me.lblTotal.Text = String.Format("{0:$0.00}", value)
        End Set
    End Property

#Region " Constructor "

    Public Sub New(ByVal sysargs As ISystemArguments, ByVal nCreditNoteId As Integer)
        MyBase.New()
        InitializeComponent()
        mSysArgs = sysargs
        mCreditNoteId = nCreditNoteId
        ' The GST mode is read once here and is only consulted later, in the footer handler.
        oGSTMode = GetGstMode(sysargs, Nothing)
        Dim oDespatch As New Despatch(mSysArgs)
        Me.DataSource = oDespatch.GetCreditNoteDatasource(nCreditNoteId)
    End Sub

#End Region

#Region "Events"

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        If DespatchDS IsNot Nothing AndAlso DespatchDS.Rows.Count > 0 Then
            Dim row = DespatchDS.Rows(0)
            ' Only the first row's Source fields are used, giving five lines: description, street
            ' number and road, suburb, city and postcode separated by five spaces, then country.
            Address = String.Format("{0}" & vbNewLine & "{1} {2}" & vbNewLine & "{3}" & vbNewLine & "{4}     {5}" & vbNewLine & "{6}",
                                  row("SourceDescription"), row("SourceStreetNo"), row("SourceRoad"), row("SourceSuburb"),
                                  row("SourceCity"), row("SourcePostCode"), row("SourceCountry"))
        End If
        ' The printed date uses the day, the full month name and a four-digit year.
        lblPrinted.Text = Now.ToString("dd-MMMM-yyyy")
    End Sub

    ''' <summary>
    ''' Sums the Gst and TotalPrice columns across all rows through NzDec and writes Total as their
    ''' sum, so a subtotal of 100.00 and GST of 15.00 give 115.00. An empty table leaves the labels
    ''' untouched.
    ''' </summary>
    Private Sub CalculateGst()
        Dim oDataTable = CType(Me.DataSource, DataTable)
        If oDataTable.Rows.Count = 0 Then Exit Sub

        'Calculate GST component and SubTotal
        GST = (From row In oDataTable Select row.NzDec("Gst")).Sum
        Dim SubTotal As Decimal = (From row In oDataTable Select row.NzDec("TotalPrice")).Sum

        'Allocate Totals to lables
        Total = SubTotal + GST

        'Calculate whether we need any GST labels
        If GST = 0 Then
            ' When the summed GST is zero, the GST line, rate, amount and total labels are hidden,
            ' and XrLabel39 is relabelled "TOTAL".
            XrLine9.Visible = False
            XrLabel41.Visible = False
            lblGST.Visible = False
            lblGSTRate.Visible = False
            lblTotal.Visible = False
            XrLabel39.Text = "TOTAL"
        End If
    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' The rate for the current date is divided by 100 and multiplied back for display, so a
        ' rate of 15 shows as "GST at 15.0%".
        Dim dRate As Decimal = GSTRate.GetGSTRate(Now, mSysArgs) / 100
        GSTRateLabel = String.Format("GST at {0:#.0}%", dRate * 100)

        'Fix issue with GST on freight when sales are NOT taxable
        If Not Me.oGSTMode = 3 Then
            ' When the GST mode equals 3, this call is skipped and the GST and Total labels are
            ' not set here.
            CalculateGst()
        End If


        'Handle inclusion of optional subreports. 
        'Pallet cards
        Dim rpt1 As New DespatchPalletSummary
        ' The subreport gets data only when UseWelrevanDocuments is set. Otherwise its container
        ' is hidden, but the empty report is still assigned as the ReportSource.
        If Registry.AppReg(mSysArgs).UseWelrevanDocuments Then
            rpt1.DataSource = (New BusinessObjects.CreditNote(mSysArgs).GetCreditNotePalletWELREVANDatasource(mCreditNoteId))
        Else
            srPalletSummary.Visible = False
        End If
        srPalletSummary.ReportSource = rpt1

        'Handling Units
        Dim rpt2 As New DespatchHandlingUnitSummary
        If Registry.AppReg(mSysArgs).UseWelrevanDocuments Then
            rpt2.DataSource = (New BusinessObjects.CreditNote(mSysArgs).GetCreditNoteHandlingUnitWELREVANDatasource(mCreditNoteId))
        Else
            srHandlingUnitSummary.Visible = False
        End If
        srHandlingUnitSummary.ReportSource = rpt2

    End Sub

    Private Sub GroupHeader1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim drv = TryCast(Me.GetCurrentRow(), DataRowView)
        ' TotalPrice becomes CreditRate times Quantity rounded to two places, and CreditRate is
        ' then derived back from that rounded total. For example, a rate of 3.333 and a quantity
        ' of 3 give 9.999, stored as "10.00", and the rate becomes "3.33". A zero quantity leaves
        ' the rate unchanged apart from rounding.
        drv("TotalPrice") = CType(drv("CreditRate"), Decimal) * CType(drv("Quantity"), Decimal)
        drv("TotalPrice") = Format(CType(drv("TotalPrice"), Decimal), "0.00")
        If CType(drv("Quantity"), Decimal) <> 0 Then drv("CreditRate") = CType(drv("TotalPrice"), Decimal) / CType(drv("Quantity"), Decimal)
        drv("CreditRate") = Format(CType(drv("CreditRate"), Decimal), "0.00")
    End Sub

#End Region

End Class
