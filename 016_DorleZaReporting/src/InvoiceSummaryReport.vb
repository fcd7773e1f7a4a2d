' Prints an invoice summary whose detail rows work out and accumulate GST, and whose footer cells
' print and then reset those running sums. As each detail row prints, the XrTableCell21 handler
' takes the GST rate for the despatch date, applies it according to the configured GST mode,
' writes the result back into the row, and adds GST and Total to two running fields. The footer
' GST cell prints and clears the GST sum. The GST-inclusive cell then reads that printed text back
' and adds the running total, so the GST cell must print first. Other handlers choose GL codes,
' hide GST cells when GST is forced to zero, and pick plain or dollar formatting from the forex
' setting.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports GSTModes = DorleZa.BusinessObjects.GSTModeHelper.GSTMode
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Public Class InvoiceSummaryReport
    Inherits BaseReportPortrait

    Private mSysArgs As ISystemArguments
    Private _useForex As Boolean
    ''' <summary>
    ''' Date used to look up the GST rate. It starts at construction time and then keeps the last
    ''' non-null DespatchDate seen, so a row without one uses the previous row's date.
    ''' </summary>
    Private _dtDespatchDate As Date = Now
    ''' <summary>
    ''' Running sums of GST and Total over the detail rows since the footer last printed. The footer
    ''' handlers print these sums and set them back to zero.
    ''' </summary>
    Private _currentGST As Decimal = 0
    Private _currentTotal As Decimal = 0

    ''' <summary>
    ''' Who pays the packaging charge: the OutputChargeGL value of a row.
    ''' </summary>
    Private Enum PackagingChargePayableBy
        DorleZa = 1 ' value not given by any caller
        CustomerWarehouse = 2 ' value not given by any caller
    End Enum


#Region " Initialisation "
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysArgs, szReportTitle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mSysArgs = sysArgs

        ' The forex flag is read once here. Every formatting handler branches on it, and forex
        ' amounts print without a currency symbol.
        With Registry.AppReg(mSysArgs)
            _useForex = .UseForex
        End With

    End Sub

#End Region

#Region " Data Binding "
    Private Sub txtGLCode_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles txtGLCode.BeforePrint
        Try
            ' Rows without a product show no GL code.
            If IsDBNull(GetCurrentColumnValue("Product")) Then
                txtGLCode.Text = ""
                Exit Sub
            End If

            ' A null OutputChargeGL fails this Integer conversion and goes to the Catch, which
            ' leaves the cell blank.
            Dim iPackagingGL As Integer = GetCurrentColumnValue("OutputChargeGL")
            Dim szPackagingGL As String = ""

            ' Charge value 1 maps to the DorleZa packaging GL code and 2 to the customer one. Any
            ' other number uses the row's own GLCode.
            With Registry.AppReg(mSysArgs)
                If iPackagingGL = PackagingChargePayableBy.DorleZa Then
                    szPackagingGL = .PackagingChargeGLCodeDorleZa
                ElseIf iPackagingGL = PackagingChargePayableBy.CustomerWarehouse Then
                    szPackagingGL = .PackagingChargeGLCodeCustomer
                Else
                    szPackagingGL = GetCurrentColumnValue("GLCode")
                End If
            End With

            txtGLCode.Text = szPackagingGL

        Catch ex As Exception
            txtGLCode.Text = ""
        End Try
    End Sub
    Private Sub txtTotalGST_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles txtTotalGST.BeforePrint
        Try
            If _useForex Then
                txtTotalGST.Text = Format(_currentGST, "0.00")
            Else
                txtTotalGST.Text = Format(_currentGST, "$0.00")
            End If

            ' The sum is cleared after printing so the next group starts from zero. Because of
            ' this, the GST-inclusive cell reads this cell's text rather than the field.
            _currentGST = 0

            txtTotalGST.Visible = (Registry.AppReg(mSysArgs).GSTMode <> GSTModes.Forced0PCT)       ' ie hide it
        Catch ex As Exception
            txtTotalGST.Visible = False                     ' hide it
        End Try
    End Sub

    Private Sub txtTotalIncGST_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles txtTotalIncGST.BeforePrint
        Try
            If _useForex Then
                ' Relies on txtTotalGST having already printed for this group. If its text cannot
                ' be converted to a decimal, the Catch hides this cell.
                txtTotalIncGST.Text = Format(_currentTotal + CDec(txtTotalGST.Text), "0.00")
            Else
                txtTotalIncGST.Text = Format(_currentTotal + CDec(txtTotalGST.Text), "$0.00")
            End If

            _currentTotal = 0

            txtTotalIncGST.Visible = (Registry.AppReg(mSysArgs).GSTMode <> GSTModes.Forced0PCT)       ' ie hide it
        Catch ex As Exception
            txtTotalIncGST.Visible = False                     ' hide it
        End Try
    End Sub

    ''' <summary>
    ''' Rounds each value to two places away from zero before adding. For example, 1.005 and 2.125
    ''' give 1.01 + 2.13 = 3.14. Any value that fails CDec makes the whole result 0.
    ''' </summary>
    Private Function GetSummaryTotal(ByVal calcValues As System.Collections.Generic.List(Of Object)) As Decimal
        Try

            Dim total As Decimal = 0.0
            For i As Integer = 0 To calcValues.Count - 1

                Dim value As Decimal = CDec(calcValues(i))

                total += Math.Round(value, 2, MidpointRounding.AwayFromZero)
            Next
            Return total
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Sub lblGstLabel_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblGstLabel.BeforePrint
        Try
            lblGstLabel.Visible = (Registry.AppReg(mSysArgs).GSTMode <> GSTModes.Forced0PCT)       ' ie hide it
        Catch ex As Exception
            lblGstLabel.Visible = False                     ' hide it
        End Try

    End Sub
    Private Sub lblTotalIncGstTotal_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalIncGstTotal.BeforePrint
        Try
            lblTotalIncGstTotal.Visible = (Registry.AppReg(mSysArgs).GSTMode <> GSTModes.Forced0PCT)       ' ie hide it
        Catch ex As Exception
            lblTotalIncGstTotal.Visible = False                     ' hide it
        End Try

    End Sub

    Private Sub lblCurrencyHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblCurrencyHeader.BeforePrint, lblRowCurrency.BeforePrint
        Try

            ' One handler serves both the header and the row currency cells. Without forex, both
            ' are blanked.
            With CType(sender, XRTableCell)
                If Not _useForex Then
                    .Text = ""
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblRowRate_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblRowRate.BeforePrint, lblRowTotalPrice.BeforePrint
        Try
            With CType(sender, XRTableCell)
                ' The cell's bound text is parsed and rewritten: n2 gives a grouped number with
                ' two decimals, and c2 uses the current culture's currency. Text that is not
                ' numeric throws, and the cell keeps its original text.
                Dim amount As Decimal = CDec(.Text)
                If _useForex Then
                    .Text = String.Format("{0:n2}", amount)
                Else
                    .Text = String.Format("{0:c2}", amount)
                End If

            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub lblTotalPrice_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalPrice.BeforePrint
        Try
            With CType(sender, XRTableCell)
                If _useForex Then
                    ' Sets the footer summary's format to match the row amounts: plain for forex,
                    ' dollar-prefixed otherwise.
                    .Summary.FormatString = "{0:0.00}"
                Else
                    .Summary.FormatString = "{0:$0.00}"
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub XrTableCell21_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles XrTableCell21.BeforePrint
        Try
            ' The GST worked out below is written into the underlying DataRow, so the data
            ' source's GST column changes as the report prints.
            Dim dataRow As DataRow = CType(CType(Me.GetCurrentRow(), DataRowView).Row, DataRow)
            Dim gstMode As Integer = Registry.AppReg(mSysArgs).GSTMode

            If Not IsDBNull(GetCurrentColumnValue("DespatchDate")) Then
                _dtDespatchDate = GetCurrentColumnValue("DespatchDate")
            End If

            ' The stored rate is a percentage. A rate of 15 gives a factor of 0.15, so a Total of
            ' 200 gets a GST of 30.
            Dim gstRateFactor As Decimal = GSTRate.GetGSTRate(_dtDespatchDate, mSysArgs) / 100D

            ' Forced20PCT applies GST to every row, while Normal and SpecificAccount apply it only
            ' where their flag column is true. Any other mode leaves the row's GST as it came.
            If gstMode = GSTModes.Forced20PCT Then
                dataRow("GST") = CDec(dataRow("Total")) * gstRateFactor
            ElseIf gstMode = GSTModes.Normal Then
                If Not IsDBNull(dataRow("GSTApplicable")) AndAlso dataRow("GSTApplicable") Then
                    dataRow("GST") = CDec(dataRow("Total")) * gstRateFactor
                End If
            ElseIf gstMode = GSTModes.SpecificAccount Then
                If Not IsDBNull(dataRow("SpecGSTApplicable")) AndAlso dataRow("SpecGSTApplicable") Then
                    dataRow("GST") = CDec(dataRow("Total")) * gstRateFactor
                End If
            End If

            ' Feeds the footer totals. If GST is still null here, CDec raises and the error is
            ' shown, so neither sum includes this row.
            _currentGST += CDec(dataRow("GST"))
            _currentTotal += CDec(dataRow("Total"))

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region
End Class
