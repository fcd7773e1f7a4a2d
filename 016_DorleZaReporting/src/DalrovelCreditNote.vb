' Fills a DevExpress credit-note report whose data source is a DataTable. When the header prints,
' it loads the credit note named by the first row's CreditNoteID and sets the organisation details
' and logo. It then builds the bill-to and ship-to address blocks and prefixes each row's product
' description with its order number. When the footer prints, it sums Total and Gst over all rows
' and shows payment terms, with a due date worked out from the credit note the header loaded. The
' footer therefore relies on the header handler having run first.
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class DalrovelCreditNote
    Private _sysArgs As ISystemArguments
    Private _gstMode As GSTModeHelper.GSTMode
    Private _hasPackagingSummary As Boolean
    Private _defaultCurrencyId As Integer
    ''' <summary>
    ''' Set in the header handler and read by SetPaymentTerms for its CreditDate; it stays Nothing
    ''' until the header has printed.
    ''' </summary>
    Private _creditNote As BusinessObjects.CreditNote

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        InitializeComponent()
        _sysArgs = sysArgs
        _gstMode = GSTModeHelper.GetGstMode(sysArgs, Nothing)
    End Sub

    Private Sub ReportHeader_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        ' The data source must be a DataTable with at least one row, because Rows(0) throws on an
        ' empty table.
        Dim dt = DirectCast(DataSource, DataTable)
        _creditNote = New BusinessObjects.CreditNote(_sysArgs)
        ' Only the first row's CreditNoteID is read, so one loaded record serves every row of the
        ' report.
        Dim creditNoteId = RadExtensions.NzInt(dt.Rows(0), "CreditNoteID")
        _creditNote.OpenRecord(creditNoteId)

        ReportHelper.SetOrganisationDetails(_sysArgs, Me)
        '***IMAGE SOURCE***
        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
        _defaultCurrencyId = appReg.DefaultCurrencyId
        appReg = Nothing
        SetBillToAddressDetails()
        SetShipToAddressDetails()
        ' Runs in the header, so the rows are rewritten before the detail band prints them.
        UpdateProductDescriptions()
    End Sub

    Private Sub UpdateProductDescriptions()
        Dim creditNote As DataTable = DirectCast(DataSource, DataTable)

        For Each row As DataRow In creditNote.Rows
            Dim prefix As String = String.Format("Invoice No. {0}: ", row("OrderNumber"))
            ' The ordinal StartsWith check stops a second header pass from adding the prefix
            ' twice: OrderNumber 1042 and "Widget" become "Invoice No. 1042: Widget", and a later
            ' pass leaves that unchanged.
            If Not row("InternalProductDescription").ToString().StartsWith(prefix, StringComparison.Ordinal) Then
                row("InternalProductDescription") = prefix & row("InternalProductDescription").ToString()
            End If
        Next
        ' The rows were changed in place, so this assigns back the same table.
        DataSource = creditNote
    End Sub

    Private Sub SetShipToAddressDetails()
        ' One builder serves all three lines, because GetAddressLine clears it after each
        ' non-empty line. StreetNo "12" and Road "High St" give "12 High St " with a trailing
        ' space, and empty parts are skipped.
        Dim sb As New Text.StringBuilder
        Dim shipToAddress1 As String
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("DestinationStreetNo"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("DestinationStreetNo"), String)))
        End If
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("DestinationRoad"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("DestinationRoad"), String)))
        End If
        shipToAddress1 = GetAddressLine(sb)

        Dim shipToAddress2 As String
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("DestinationSuburb"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("DestinationSuburb"), String)))
        End If
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("DestinationPostCode"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("DestinationPostCode"), String)))
        End If
        shipToAddress2 = GetAddressLine(sb)

        Dim shipToAddress3 As String
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("DestinationCity"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("DestinationCity"), String)))
        End If
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("DestinationRegion"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("DestinationRegion"), String)))
        End If
        shipToAddress3 = GetAddressLine(sb)

        ' The country is read directly as the fourth line and does not go through the builder.
        Dim shipToAddress4 As String = CType(GetCurrentColumnValue("DestinationCountry"), String)
        ReportHelper.SetLabelText(Me, lblShipTo1.Name, shipToAddress1)
        ReportHelper.SetLabelText(Me, lblShipTo2.Name, shipToAddress2)
        ReportHelper.SetLabelText(Me, lblShipTo3.Name, shipToAddress3)
        ReportHelper.SetLabelText(Me, lblShipTo4.Name, shipToAddress4)
    End Sub

    ''' <summary>
    ''' Builds the bill-to block from the Source columns in the same way as the ship-to block.
    ''' </summary>
    Private Sub SetBillToAddressDetails()
        Dim sb As New Text.StringBuilder
        Dim billToAddress1 As String
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("SourceStreetNo"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("SourceStreetNo"), String)))
        End If
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("SourceRoad"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("SourceRoad"), String)))
        End If
        billToAddress1 = GetAddressLine(sb)

        Dim billToAddress2 As String
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("SourceSuburb"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("SourceSuburb"), String)))
        End If
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("SourcePostCode"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("SourcePostCode"), String)))
        End If
        billToAddress2 = GetAddressLine(sb)

        Dim billToAddress3 As String
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("SourceCity"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("SourceCity"), String)))
        End If
        If Not [String].IsNullOrEmpty(CType(GetCurrentColumnValue("SourceRegion"), String)) Then
            sb.Append(String.Format("{0} ", CType(GetCurrentColumnValue("SourceRegion"), String)))
        End If
        billToAddress3 = GetAddressLine(sb)

        Dim billToAddress4 As String = CType(GetCurrentColumnValue("SourceCountry"), String)
        ReportHelper.SetLabelText(Me, lblBillTo1.Name, billToAddress1)
        ReportHelper.SetLabelText(Me, lblBillTo2.Name, billToAddress2)
        ReportHelper.SetLabelText(Me, lblBillTo3.Name, billToAddress3)
        ReportHelper.SetLabelText(Me, lblBillTo4.Name, billToAddress4)
    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        SetGstTotal()
        SetPaymentTerms()
    End Sub


    Private Sub SetGstTotal()
        Dim creditNote As DataTable = DirectCast(DataSource, DataTable)
        ' Sums over every row, then adds GST to Total. Totals of 100 and 50 with GST of 15 and 7.5
        ' give a GST label of 22.5 and a total of 172.5.
        Dim totalAmount As Decimal = (From row As DataRow In creditNote Select RadExtensions.NzDec(row, "Total")).Sum
        Dim gst As Decimal = (From row As DataRow In creditNote Select RadExtensions.NzDec(row, "Gst")).Sum
        Dim total As Decimal = totalAmount + gst

        ' Math.Round uses banker's rounding by default, and ToString formats with the current
        ' culture.
        lblTotalGst.Text = Math.Round(gst, 2).ToString()
        lblTotalAmount.Text = Math.Round(total, 2).ToString()
    End Sub


    Private Sub SetPaymentTerms()
        Dim paymentTermsId As Integer = CType(GetCurrentColumnValue("PaymentTermsId"), Integer)
        ' A zero or negative terms ID leaves both payment labels as designed.
        If paymentTermsId <= 0 Then
            Return
        End If
        Dim paymentTermsText As String = CType(GetCurrentColumnValue("PaymentTermsText"), String)
        Dim paymentTermsNumberOfDays As Integer = CType(GetCurrentColumnValue("PaymentTermsNumberOfDays"), Integer)
        lblPaymentTerms.Text = paymentTermsText
        ' The due date is the credit note's CreditDate plus the day count, so 30 days lands thirty
        ' days after the credit date. The dd/MM/yyyy format is fixed.
        lblPaymentDue.Text = _creditNote.CreditDate.AddDays(paymentTermsNumberOfDays).ToString("dd/MM/yyyy")
    End Sub
    ''' <summary>
    ''' An empty builder gives "" and is left untouched. Otherwise the text is returned and the
    ''' builder is cleared, so the next address line starts empty.
    ''' </summary>
    Private Function GetAddressLine(builder As Text.StringBuilder) As String
        Dim address As String = ""
        If builder.Length = 0 Then Return address
        address = builder.ToString()
        builder.Clear()
        Return address
    End Function


End Class
