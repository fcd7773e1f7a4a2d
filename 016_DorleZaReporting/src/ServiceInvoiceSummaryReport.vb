' A portrait report that summarises service invoices under an invoice-type group header, with
' per-supplier and per-debtor totals. The constructor reads a forex flag and a default currency
' code from the app registry, and every BeforePrint handler branches on that flag. With forex on,
' rows are also grouped by currency, labels show currency codes, and supplier and debtor totals
' are rebuilt by dividing each currency-and-date group's sum by its exchange rate. With forex off,
' totals are plain sums formatted with a dollar sign. Each handler swallows any exception, which
' leaves its control as it already was.
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces

Public Class ServiceInvoiceSummaryReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    ''' <summary>
    ''' Set once in the constructor and read by every handler to choose the forex or plain branch.
    ''' </summary>
    Private _useForex As Boolean
    ''' <summary>
    ''' Stays empty when there is no positive default currency id or its record fails to open; the
    ''' total-label handlers then keep their existing text.
    ''' </summary>
    Private _defaultCurrencyCode As String = ""
    Private _defaultCurrencyRate As Decimal
    Public Sub New(sysargs As ISystemArguments, szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)

        'This call is required by the designer.
        InitializeComponent()
        Dim r As AppRegistryWraper
        r = Registry.AppReg(mSysArgs)
        _useForex = r.UseForex
        _defaultCurrencyRate = Currency.GetCurrentExchangeRate(mSysArgs, r.DefaultCurrencyId, Now, Nothing)
        Dim defaultCurrencyId As Integer
        defaultCurrencyId = r.DefaultCurrencyId
        ' Only a positive id is looked up, so zero or a negative id leaves the code empty.
        If defaultCurrencyId > 0 Then
            Dim cur As Currency
            cur = New Currency(mSysArgs)
            ' The code is copied only on a Successful result; any other status leaves the empty
            ' default.
            If cur.OpenRecord(defaultCurrencyId).Result = IMethodResult.MethodResultStatus.Successful Then
                _defaultCurrencyCode = cur.CurrencyCode
            End If
            cur = Nothing
        End If
        r = Nothing
    End Sub

    ''' <summary>
    ''' Adding CurrencyCode as a group field of the invoice-type header splits each invoice type by
    ''' currency, so type totals never mix currencies.
    ''' </summary>
    Private Sub ServiceInvoiceSummaryReport_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles MyBase.BeforePrint
        Try
            If _useForex Then
                ghInvoiceType.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("CurrencyCode"))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Because of the currency grouping, the current row's CurrencyCode is the code shared by the
    ''' whole group this label closes.
    ''' </summary>
    Private Sub lblInvoiceTypeTotal_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblInvoiceTypeTotalLabel.BeforePrint
        Try
            Dim cc As String
            If _useForex Then
                cc = GetCurrentColumnValue("CurrencyCode")
                lblInvoiceTypeTotalLabel.Text = String.Format("Invoice Type Total ({0}):", cc)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With forex off, the currency caption is blanked rather than hidden.
    ''' </summary>
    Private Sub lblCurrencyLabel_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblCurrencyLabel.BeforePrint
        Try
            If Not _useForex Then
                lblCurrencyLabel.Text = ""
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblCurrencyCode_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblCurrencyCode.BeforePrint
        Try
            If Not _useForex Then
                lblCurrencyCode.Text = ""
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the supplier total from the whole DataSource instead of using the band summary.
    ''' For example, one currency-and-date group summing 100 at rate 1 plus another summing 70 at
    ''' rate 0.7 gives 100 + 100 = 200. A rate of zero throws on division, and the catch leaves the
    ''' label unchanged.
    ''' </summary>
    Private Sub lblSupplierTotal_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblSupplierTotal.BeforePrint
        Try
            Dim supplierCode As String
            Dim total As Decimal = 0
            ' The supplier code of the current row selects which rows are totalled.
            supplierCode = GetCurrentColumnValue("Supplier Code")
            If _useForex Then

                Dim rows As EnumerableRowCollection(Of DataRow)
                ' Every row in the source table with this supplier code is matched, not only rows
                ' in the current group band.
                rows = From row In CType(Me.DataSource, DataTable)
                                Where row("Supplier Code") = supplierCode
                If rows.Count > 0 Then
                    Dim currencyTable As DataTable
                    currencyTable = rows.CopyToDataTable
                    ' Keying on currency code plus invoice date means each group needs one rate
                    ' lookup at that date.
                    Dim q = currencyTable.AsEnumerable.GroupBy(Function(row) New With {Key .currencyCode = CStr(row("CurrencyCode")), Key .invoiceDate = CDate(row("Service Invoice Date"))})
                    For Each row In q
                        Dim c As Currency
                        c = New Currency(mSysArgs)
                        ' A group whose currency code fails to open is skipped and adds nothing to
                        ' the total.
                        If c.OpenRecordByCurrencyCode(row(0)("CurrencyCode")).Result = IMethodResult.MethodResultStatus.Successful Then
                            Dim rate As Decimal = Currency.GetCurrentExchangeRate(mSysArgs, c.ID, CDate(row(0)("Service Invoice Date")), Nothing)
                            total = total + (Aggregate xx In row Into Sum(CDec(xx("Total")))) / rate
                        End If
                        c = Nothing
                    Next
                End If
                lblSupplierTotal.Text = String.Format("{0:0.00}", total)
                ' The summary format is set alongside the text so both use two decimals with no
                ' currency symbol.
                lblSupplierTotal.Summary.FormatString = "{0:0.00}"
            Else
                Dim rows As EnumerableRowCollection(Of DataRow)
                rows = From row In CType(Me.DataSource, DataTable)
                                Where row("Supplier Code") = supplierCode
                If rows.Count > 0 Then
                    ' Plain mode sums the Total column with no conversion; no matching rows leaves
                    ' zero.
                    total = Aggregate xx In rows Into Sum(CDec(xx("Total")))
                End If
                lblSupplierTotal.Text = String.Format("{0:$0.00}", total)
                lblSupplierTotal.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Follows the supplier total logic, keyed on Debtor Code. The forex text here uses n2, which
    ''' adds group separators, while the summary format does not.
    ''' </summary>
    Private Sub lblDebtorTotal_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblDebtorTotal.BeforePrint
        Try
            Dim debtorCode As String
            Dim total As Decimal = 0
            debtorCode = GetCurrentColumnValue("Debtor Code")


            If _useForex Then

                Dim rows As EnumerableRowCollection(Of DataRow)
                rows = From row In CType(Me.DataSource, DataTable)
                                Where row("Debtor Code") = debtorCode
                If rows.Count > 0 Then
                    Dim currencyTable As DataTable
                    currencyTable = rows.CopyToDataTable
                    Dim q = currencyTable.AsEnumerable.GroupBy(Function(row) New With {Key .currencyCode = CStr(row("CurrencyCode")), Key .invoiceDate = CDate(row("Service Invoice Date"))})
                    For Each row In q
                        Dim c As Currency
                        c = New Currency(mSysArgs)
                        If c.OpenRecordByCurrencyCode(row(0)("CurrencyCode")).Result = IMethodResult.MethodResultStatus.Successful Then
                            Dim rate As Decimal = Currency.GetCurrentExchangeRate(mSysArgs, c.ID, CDate(row(0)("Service Invoice Date")), Nothing)
                            total = total + (Aggregate xx In row Into Sum(CDec(xx("Total")))) / rate
                        End If
                        c = Nothing
                    Next
                End If
                lblDebtorTotal.Text = String.Format("{0:n2}", total)
                lblDebtorTotal.Summary.FormatString = "{0:0.00}"
            Else
                Dim rows As EnumerableRowCollection(Of DataRow)
                rows = From row In CType(Me.DataSource, DataTable)
                                Where row("Debtor Code") = debtorCode
                If rows.Count > 0 Then
                    total = Aggregate xx In rows Into Sum(CDec(xx("Total")))
                End If
                lblDebtorTotal.Text = String.Format("{0:$0.00}", total)
                lblDebtorTotal.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Outside forex mode the summary keeps whatever format it already had.
    ''' </summary>
    Private Sub lblInvoiceTypeTotal_BeforePrint1(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblInvoiceTypeTotal.BeforePrint
        Try
            If _useForex Then
                lblInvoiceTypeTotal.Summary.FormatString = "{0:0.00}"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the nett, GST and total cells, so the sender is cast to find which cell
    ''' is printing.
    ''' </summary>
    Private Sub lblRowNett_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblRowNett.BeforePrint, lblRowGst.BeforePrint, lblRowTotal.BeforePrint
        Try
            Dim lbl As DevExpress.XtraReports.UI.XRTableCell
            lbl = DirectCast(sender, DevExpress.XtraReports.UI.XRTableCell)
            If _useForex Then
                lbl.Summary.FormatString = "{0:0.00}"
            Else
                lbl.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The default currency code is appended only in forex mode and only when the constructor found
    ''' one.
    ''' </summary>
    Private Sub lblSupplierTotalLabel_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblSupplierTotalLabel.BeforePrint
        Try
            If _useForex Then
                If Not String.IsNullOrEmpty(_defaultCurrencyCode) Then
                    lblSupplierTotalLabel.Text = String.Format("Supplier Total ({0}):", _defaultCurrencyCode)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the supplier label handler for the debtor total caption.
    ''' </summary>
    Private Sub lblDebtorTotalLabel_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblDebtorTotalLabel.BeforePrint
        Try
            If _useForex Then
                If Not String.IsNullOrEmpty(_defaultCurrencyCode) Then
                    lblDebtorTotalLabel.Text = String.Format("Debtor Total ({0}):", _defaultCurrencyCode)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


End Class
