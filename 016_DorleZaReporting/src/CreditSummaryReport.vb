' Prints a credit summary report whose rows get their GST worked out while printing, with group
' totals built from running sums. As each detail row prints, the XrTableCell21 handler sets the
' row's GST from the registry GST mode and the rate for the credit date, then adds GST and Total
' to two private accumulators. The footer's GST cell prints and clears the GST sum; the inc-GST
' cell then reads that printed text back and adds the Total sum, so the GST cell must print first.
' A forex flag read once at construction picks plain or dollar formatting throughout.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers

Public Class CreditSummaryReport

#Region "Private Variables"

    Private mSysArgs As ISystemArguments
    Private _useForex As Boolean
    ''' <summary>
    ''' Credit date of the last row that had one; it starts at construction time and carries over to
    ''' rows whose CreditDate is null, which then take that date's GST rate.
    ''' </summary>
    Private _dtDespatchDate As DateTime = Now
    ''' <summary>
    ''' Running sums for the current group, filled per row in XrTableCell21_BeforePrint and reset to
    ''' zero by the total cells once they have printed.
    ''' </summary>
    Private _currentGST As Decimal = 0
    Private _currentTotal As Decimal = 0

#End Region

#Region "Constructors"

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysArgs, szReportTitle)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mSysArgs = sysArgs

        'Setup the local vars.
        Dim regAppInfo As AppRegistryWraper = Registry.AppReg(mSysArgs)
        ' Read once here; every formatting handler below branches on this flag instead of
        ' rereading the registry.
        _useForex = regAppInfo.UseForex
        regAppInfo = Nothing

    End Sub

#End Region

#Region "Event Handlers"

    '+++++++++++++++++++++++++++++++++++++++++++++
    ' Populate GL Code column cell
    '+++++++++++++++++++++++++++++++++++++++++++++
    Private Sub txtGLCode_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles txtGLCode.BeforePrint
        Try

            'Determine if the data has been selected
            If IsDBNull(GetCurrentColumnValue("Product")) Then
                ' A null Product means no data row is bound, so the cell is blanked rather than
                ' showing a GL code.
                txtGLCode.Text = ""
                Exit Sub
            End If


            ' OutputChargeGL selects the GL source: 0 and 1 take a packaging GL code from the
            ' registry, and any other value takes the row's own GLCode column. A null value makes
            ' CInt throw, which the Catch turns into an empty cell.
            Dim chargeType As Integer = CInt(GetCurrentColumnValue("OutputChargeGL"))
            Dim szGLCode As String = ""
            Dim regAppInfo As AppRegistryWraper = Registry.AppReg(mSysArgs)

            '0 = Own company
            If chargeType = 0 Then
                szGLCode = regAppInfo.PackagingChargeGLCodeDorleZa
                '1 = Customer
            ElseIf chargeType = 1 Then
                szGLCode = regAppInfo.PackagingChargeGLCodeCustomer
                '2 = OFFER
            Else
                szGLCode = CStr(GetCurrentColumnValue("GLCode"))
            End If

            regAppInfo = Nothing

            txtGLCode.Text = szGLCode

        Catch ex As Exception
            txtGLCode.Text = ""
        End Try

    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++
    ' Populate Total GST 
    '+++++++++++++++++++++++++++++++++++++++++++++
    Private Sub txtTotalGST_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles txtTotalGST.BeforePrint
        Try
            Dim szOutput As String

            If _useForex = True Then
                ' With forex no currency symbol is shown; otherwise a dollar sign is prefixed,
                ' which txtTotalIncGST_BeforePrint strips again before parsing.
                szOutput = Format(Me._currentGST, "0.00")
            Else
                szOutput = Format(Me._currentGST, "$0.00")
            End If
            txtTotalGST.Text = szOutput

            'set to zero
            _currentGST = 0

            Dim regAppInfo As AppRegistryWraper = Registry.AppReg(mSysArgs)
            ' GST mode 3 hides the GST total and any other mode shows it; the same rule drives the
            ' inc-GST total and both labels.
            If (regAppInfo.GSTMode <> 3) Then
                txtTotalGST.Visible = True
            Else
                txtTotalGST.Visible = False
            End If

        Catch ex As Exception
            txtTotalGST.Visible = False
        End Try
    End Sub

    Private Sub txtTotalIncGST_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles txtTotalIncGST.BeforePrint
        Try
            Dim szOutput As String
            If _useForex = True Then
                ' The GST total is read back from txtTotalGST's printed text, so that cell must
                ' already have printed for this group. For example, _currentTotal 200 and text
                ' $20.00 give $220.00.
                szOutput = Format(_currentTotal + CDec(txtTotalGST.Text), "0.00")
            Else
                szOutput = Format(_currentTotal + CDec(txtTotalGST.Text.Replace("$", "")), "$0.00")
            End If
            txtTotalIncGST.Text = szOutput

            'set to zero
            _currentTotal = 0

            Dim regAppInfo As AppRegistryWraper = Registry.AppReg(mSysArgs)
            If (regAppInfo.GSTMode <> 3) Then
                txtTotalIncGST.Visible = True
            Else
                txtTotalIncGST.Visible = False
            End If

        Catch ex As Exception
            ' Any failure, including GST text that will not parse, hides the cell.
            txtTotalIncGST.Visible = False
        End Try

    End Sub

    Private Function GetSummaryTotal(ByVal calcValues As List(Of Object)) As Decimal
        Try
            Dim decTotal As Decimal = 0
            For X As Integer = 0 To calcValues.Count - 1
                Dim dValue As Decimal = CDec(calcValues(X))
                decTotal += Math.Round(dValue, 2, MidpointRounding.AwayFromZero)
            Next
            Return decTotal
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Sub lblGstLabel_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblGstLabel.BeforePrint
        Try
            Dim regAppInfo As AppRegistryWraper = Registry.AppReg(mSysArgs)
            If (regAppInfo.GSTMode <> 3) Then
                lblGstLabel.Visible = True
            Else
                lblGstLabel.Visible = False
            End If

        Catch ex As Exception
            lblGstLabel.Visible = False
        End Try
    End Sub

    Private Sub lblTotalIncGstTotal_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblTotalIncGstTotal.BeforePrint
        Try
            Dim regAppInfo As AppRegistryWraper = Registry.AppReg(mSysArgs)
            If (regAppInfo.GSTMode <> 3) Then
                lblTotalIncGstTotal.Visible = True
            Else
                lblTotalIncGstTotal.Visible = False
            End If

        Catch ex As Exception
            lblTotalIncGstTotal.Visible = False
        End Try

    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        'Update the currency header
        If _useForex = False Then
            ' Without forex there is no currency column to head, so the header text is cleared.
            lblCurrencyHeader.Text = ""
        End If


    End Sub

    Private Sub lblRowRate_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblRowRate.BeforePrint, lblRowTotal.BeforePrint
        Try
            Dim xrLabel = CType(sender, DevExpress.XtraReports.UI.XRTableCell)

            ' Shared by the rate and total cells: the bound text is parsed and rewritten as a
            ' two-decimal number, or, without forex, as a two-decimal currency in the current
            ' culture. Text that won't parse stays as it was because the exception is ignored.
            Dim rate = CDec(xrLabel.Text)

            If _useForex = True Then
                xrLabel.Text = String.Format("{0:n2}", rate)
            Else
                xrLabel.Text = String.Format("{0:c2}", rate)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblTotalPrice_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblTotalPrice.BeforePrint, txtTotalGST.BeforePrint, txtTotalIncGST.BeforePrint
        Try
            ' Also attached to the two total cells, so the sender is expected to be an
            ' XRTableCell; only the summary format string changes here, while their Text is set by
            ' their own handlers.
            Dim xrLabel = CType(sender, DevExpress.XtraReports.UI.XRTableCell)

            If _useForex = True Then
                xrLabel.Summary.FormatString = "{0:0.00}"
            Else
                xrLabel.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblRowCurrency_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblRowCurrency.BeforePrint
        'Update the row currency
        If _useForex = False Then
            ' The per-row currency code is blanked unless forex is on, matching the cleared
            ' header.
            lblRowCurrency.Text = ""
        End If
    End Sub

    Private Sub XrTableCell21_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles XrTableCell21.BeforePrint
        Try
            If GetCurrentRow() Is Nothing Then
                Exit Sub
            End If

            ' GST is written back into the bound DataRow, so the computed figure is what prints in
            ' the row and what is summed below.
            Dim row As DataRow = CType(GetCurrentRow(), DataRowView).Row

            Dim gstMode As Integer = Registry.AppReg(mSysArgs).GSTMode

            If IsDBNull(GetCurrentColumnValue("CreditDate")) = False Then _dtDespatchDate = CDate(GetCurrentColumnValue("CreditDate"))
            ' The rate is a percentage: 10 gives a factor of 0.1, so a Total of 200 yields GST of
            ' 20.
            Dim gstFactor As Decimal = GSTRate.GetGSTRate(_dtDespatchDate, mSysArgs) / 100
            ' Mode 0 taxes every row, mode 1 only rows flagged GSTApplicable and mode 2 only rows
            ' flagged SpecGSTApplicable; other modes and unflagged rows keep the GST already in
            ' the data.
            If gstMode = 0 Then
                row("GST") = CDec(row("Total")) * gstFactor
            ElseIf gstMode = 1 Then
                If (IsDBNull(row("GSTApplicable")) = False AndAlso CBool(row("GSTApplicable"))) Then
                    row("GST") = CDec(row("Total")) * gstFactor
                End If
            ElseIf gstMode = 2 Then
                If (IsDBNull(row("SpecGSTApplicable")) = False AndAlso CBool(row("SpecGSTApplicable"))) Then
                    row("GST") = CDec(row("Total")) * gstFactor
                End If
            End If

            ' Adds this row to the group sums read by the total cells; a null GST or Total makes
            ' CDec throw, so the row is left out and the error is shown.
            _currentGST += CDec(row("GST"))
            _currentTotal += CDec(row("Total"))

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

End Class
