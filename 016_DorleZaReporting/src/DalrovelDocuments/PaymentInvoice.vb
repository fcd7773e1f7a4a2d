' Prints a payment invoice as a DevExpress report and fills in its heading and totals just before
' those bands print. The constructor stores the system arguments and can add a draft watermark.
' When GroupHeader2 prints, the header handler reads the company logo and organisation details
' through those arguments. When GroupFooter2 prints, the footer handler sums the rows of the bound
' data table into a subtotal, a GST amount and a total. The footer relies on the report's
' DataSource being a DataTable that has "Total" and "TotalIncGst" columns.
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports System.Data
Imports DorleZa.ApplicationLogic
Imports DorleZa.Reporting.ReportHelper
Imports Torvovia.Core
Imports Torvovia.Reporting
Imports System.Drawing.Printing

Namespace DalrovelDocuments
Partial Public Class PaymentInvoice
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrganisationPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationAbnNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTotal As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellGst As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTotalInclGst As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell29 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPanel4 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel3 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrPanel2 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrPanel6 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow25 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell53 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow26 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellFacilityDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow27 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellFacilityAddressLine1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow28 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellFacilityAddressLine2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow30 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellFacilityPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPanel5 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow14 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell46 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow16 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellSupplierDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow17 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellSupplierAddressLine1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow18 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellSupplierAddressLine2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellSupplierABN As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPanel7 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrTableRow19 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellSupplierPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable6 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblComments As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPanel1 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DalrovelPaymentInvoiceDataSource1 As DalrovelPaymentInvoiceDataSource
    Friend WithEvents Vw_DalrovelPaymentInvoiceTableAdapter As DorleZa.Reporting.DalrovelPaymentInvoiceDataSourceTableAdapters.vw_DalrovelPaymentInvoiceTableAdapter

    ''' <summary>
    ''' System arguments from the constructor, used later by the header handler for the registry
    ''' lookup and the organisation details.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    ''' <summary>
    ''' Casts the report's DataSource with DirectCast, so reading this throws InvalidCastException
    ''' if DataSource is anything other than a DataTable, such as a DataSet.
    ''' </summary>
    Protected ReadOnly Property ReportDataSource() As System.Data.DataTable
        Get
            Return DirectCast(MyBase.DataSource, System.Data.DataTable)
        End Get
    End Property

    ''' <summary>
    ''' isDraft decides once, at construction, whether the draft watermark is added; nothing later
    ''' adds or removes it.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, isDraft As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._sysArgs = sysArgs

        Me._sysArgs = sysArgs

        If isDraft Then
            WatermarkGenerator.AddWaterMark(Me, WatermarkGenerator.WaterMarkType.Draft)
        End If

    End Sub

    ''' <summary>
    ''' Runs before GroupHeader2 prints, so the logo and organisation text are set from current
    ''' registry data at print time rather than at design time.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint
        Dim reg = Registry.AppReg(Me._sysArgs)
        ReportHelper.SetPictureBoxImage(Me, Me.XrPictureBox1.Name, reg.CompanyLogo)
        reg = Nothing

        ReportHelper.SetOrganisationDetails(Me._sysArgs, Me)

        ' These prefixes are prepended to the text SetOrganisationDetails leaves in the cells, so
        ' they must come after that call.
        Me.lblOrganisationPhone.Text = "Ph: " & Me.lblOrganisationPhone.Text
        Me.lblOrganisationAbnNumber.Text = "ABN: " & Me.lblOrganisationAbnNumber.Text


    End Sub

    ''' <summary>
    ''' Runs before GroupFooter2 prints and totals every row of ReportDataSource, not only the rows
    ''' of the current group.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter2.BeforePrint

        ' The subtotal and the GST-inclusive total are summed separately, row by row, through
        ' NzDec on each column.
        Dim subtotal = Me.ReportDataSource.AsEnumerable().Sum(Function(dr) dr.NzDec("Total"))
        Dim total = Me.ReportDataSource.AsEnumerable().Sum(Function(dr) dr.NzDec("TotalIncGst"))
        ' GST is derived, not read from the data: with Total 100.00 and TotalIncGst 110.00, gst is
        ' 10.00; if the inclusive total is less than the exclusive one, gst goes negative.
        Dim gst = total - subtotal

        ' Negative amounts are shown as their absolute value in parentheses, so a subtotal of
        ' -1250.5 prints as "(1,250.50)". The "n2" format gives two decimals and group separators,
        ' following the current culture. In the Else branch Math.Abs changes nothing, because the
        ' value there is already zero or positive.
        If (subtotal < 0) Then
            Me.cellTotal.Text = String.Format("({0})", Format(Math.Abs(subtotal), "n2"))
        Else
            Me.cellTotal.Text = String.Format("{0}", Format(Math.Abs(subtotal), "n2"))
        End If

        ' GST uses the same parentheses rule as the subtotal, so a credit invoice shows negative
        ' GST in brackets too.
        If (gst < 0) Then
            Me.cellGst.Text = String.Format("({0})", Format(Math.Abs(gst), "n2"))
        Else
            Me.cellGst.Text = String.Format("{0}", Format(Math.Abs(gst), "n2"))
        End If

        ' The GST-inclusive total follows the same rule, so all three cells stay consistent when
        ' an invoice nets to a credit.
        If (total < 0) Then
            Me.cellTotalInclGst.Text = String.Format("({0})", Format(Math.Abs(total), "n2"))
        Else
            Me.cellTotalInclGst.Text = String.Format("{0}", Format(Math.Abs(total), "n2"))
        End If

    End Sub

End Class
End Namespace
