' Builds a DevExpress remittance advice report for one payment invoice and fills its controls from
' BeforePrint handlers as the document is generated. The header handlers read organisation
' settings from Registry.AppReg using the system arguments passed to the constructor, show the
' company logo, and cancel any address, phone or email row whose value is blank. A per-supplier
' page counter lives on the report instance, and it is reset when the report starts printing so
' that every rebuild starts from page 1. The grower and season cells take their text from the
' current data row.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI

Partial Public Class RiceRemittanceAdvice
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrTableCell39 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell40 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell42 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell43 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell44 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellTotalAdvancedThisCheck As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell46 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable3 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellInvoiceType As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellInvoiceDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader3 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTable6 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblVendor As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell45 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell47 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell56 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell57 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell58 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell59 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell60 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell61 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell62 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell63 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell64 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell65 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell66 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell67 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on lblPageNumber_BeforePrint can attach to
    ''' this label.
    ''' </summary>
    Friend WithEvents lblPageNumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents GroupHeader4 As DevExpress.XtraReports.UI.GroupHeaderBand

    ''' <summary>
    ''' Both fields are set only by the constructor and are then read by the BeforePrint handlers
    ''' and by the Payment property.
    ''' </summary>
    Private Property _sysArgs As ISystemArguments
    Private Property _paymentInvoice As PaymentInvoice

    ''' <summary>
    ''' Returns the payment linked to the invoice passed to the constructor, so it throws a
    ''' NullReferenceException if that invoice was Nothing.
    ''' </summary>
    Public ReadOnly Property Payment As PaymentAccountPayment
        Get
            Return _paymentInvoice.PaymentAccountPayment
        End Get
    End Property

    ''' <summary>
    ''' InitializeComponent builds the bands and controls first; the handlers fire only later,
    ''' during document creation, and by then the fields assigned below are in place.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, paymentInvoice As PaymentInvoice)
        InitializeComponent()
        _sysArgs = sysArgs
        _paymentInvoice = paymentInvoice
    End Sub

    Private Sub ReportHeader1_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader1.BeforePrint
        ' The logo is set each time the report header prints, so a rebuilt document picks up the
        ' current registry value.
        Dim Reg = Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, Reg.CompanyLogo)
        Reg = Nothing
    End Sub

    Private Sub lblOrgAddress1_BeforePrint(sender As Object, e As PrintEventArgs) Handles tblRowOrg1.BeforePrint
        ' The registry is read twice, once for the check and once for the text; a Nothing, empty
        ' or whitespace-only address cancels the whole row instead of printing a blank line.
        If String.IsNullOrWhiteSpace(Registry.AppReg(_sysArgs).OrganisationAddressOne) Then
            e.Cancel = True
            Exit Sub
        End If

        lblOrgAddress1.Text = Registry.AppReg(_sysArgs).OrganisationAddressOne
    End Sub

    Private Sub lblOrgAddress2_BeforePrint(sender As Object, e As PrintEventArgs) Handles tblRowOrg2.BeforePrint
        Dim Reg = Registry.AppReg(_sysArgs)

        ' Address lines two and three are combined into one row, keeping only the non-blank parts,
        ' so no empty segment or stray separator appears.
        Dim address123 As New List(Of String)
        If (Not String.IsNullOrWhiteSpace(Reg.OrganisationAddressTwo)) Then
            address123.Add(Reg.OrganisationAddressTwo)
        End If
        If (Not String.IsNullOrWhiteSpace(Reg.OrganisationAddressThree)) Then
            address123.Add(Reg.OrganisationAddressThree)
        End If
        ' For example, "Unit 4" and a blank line three give "Unit 4", while "Unit 4" and "Mill
        ' Road" give "Unit 4, Mill Road".
        lblOrgAddress2.Text = String.Join(", ", address123)
        ' If both parts were blank, the join gives an empty string and the row is cancelled.
        If String.IsNullOrWhiteSpace(lblOrgAddress2.Text) Then
            e.Cancel = True
            Exit Sub
        End If
        Reg = Nothing
    End Sub

    Private Sub tblRowOrg4_BeforePrint(sender As Object, e As PrintEventArgs) Handles tblRowOrg4.BeforePrint
        Dim Reg = Registry.AppReg(_sysArgs)
        ' A blank email cancels its row, just as the address rows are cancelled.
        If String.IsNullOrWhiteSpace(Reg.OrganisationEmail) Then
            e.Cancel = True
            Exit Sub
        End If

        lblOrgEmail.Text = $"{Reg.OrganisationEmail}"
        Reg = Nothing
    End Sub

    Private Sub lblOrgPhone_BeforePrint(sender As Object, e As PrintEventArgs) Handles tblRowOrg3.BeforePrint
        Dim Reg = Registry.AppReg(_sysArgs)
        ' A blank phone number cancels its row in the same way.
        If String.IsNullOrWhiteSpace(Reg.OrganisationPhone) Then
            e.Cancel = True
            Exit Sub
        End If

        lblOrgPhone.Text = $"{Reg.OrganisationPhone}"
        Reg = Nothing
    End Sub

    ''' <summary>
    ''' This state lives on the report instance and is reset each time the document is built.
    ''' </summary>
    Dim _currentSupplierId As Integer = 0
    ''' <summary>
    ''' Holds the page number for the supplier whose rows are printing now, and starts at 1 for the
    ''' first label printed.
    ''' </summary>
    Dim _currentPageNumberBySupplierId As Integer = 1
    ''' <summary>
    ''' Runs when the report starts printing, so a document built a second time does not carry on
    ''' the counter from the last run.
    ''' </summary>
    Private Sub RiceRemittanceAdvice_BeforePrint(sender As Object, e As PrintEventArgs) Handles MyBase.BeforePrint
        _currentSupplierId = 0
        _currentPageNumberBySupplierId = 1
    End Sub
    ''' <summary>
    ''' The counter goes up each time the label prints while SupplierId is unchanged, and it goes
    ''' back to 1 when the supplier changes. For example, labels printed for suppliers 7, 7 and then
    ''' 9 read "Page 1", "Page 2" and "Page 1".
    ''' </summary>
    Private Sub lblPageNumber_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPageNumber.BeforePrint
        If (_currentSupplierId = Me.GetCurrentColumnValue(Of Integer)("SupplierId")) Then
            _currentPageNumberBySupplierId += 1
        Else
            _currentPageNumberBySupplierId = 1
        End If


        lblPageNumber.Text = $"Page {_currentPageNumberBySupplierId}"
        ' The supplier is stored after the text is set, so the next label compares against the
        ' supplier printed on this one.
        _currentSupplierId = Me.GetCurrentColumnValue(Of Integer)("SupplierId")
    End Sub

    ''' <summary>
    ''' Reads the current data row. Any exception, such as one from an
    ''' empty or missing data source, is swallowed and leaves the cell's designed text in place.
    ''' </summary>
    Private Sub cellGrowerCode_BeforePrint(sender As Object, e As PrintEventArgs) Handles cellGrowerCode.BeforePrint
        Try
            ' The current row must be a DataRowView for the cast to work; any other row type
            ' throws, and the Catch leaves the designed text in place.
            cellGrowerCode.Text = CType(Me.GetCurrentRow(), DataRowView).Row.NzStr("SupplierCode")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same current-row read and swallowed exceptions as the grower code cell.
    ''' </summary>
    Private Sub cellGrowerDescription_BeforePrint(sender As Object, e As PrintEventArgs) Handles cellGrowerDescription.BeforePrint
        Try
            cellGrowerDescription.Text = CType(Me.GetCurrentRow(), DataRowView).Row.NzStr("SupplierDescription")
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same current-row read and swallowed exceptions as the grower code cell.
    ''' </summary>
    Private Sub cellSeasonCode_BeforePrint(sender As Object, e As PrintEventArgs) Handles cellSeasonCode.BeforePrint
        Try
            cellSeasonCode.Text = CType(Me.GetCurrentRow(), DataRowView).Row.NzStr("SeasonCode")
        Catch
        End Try
    End Sub
End Class
