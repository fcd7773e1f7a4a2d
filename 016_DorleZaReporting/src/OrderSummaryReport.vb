' Builds an order summary report whose currency display and transport-company column depend on two
' application registry settings read once in the constructor. With forex on, amounts print as
' plain two-decimal numbers, currency labels print, and the footer replaces its total with a
' subreport fed the same data source. With forex off, currency labels are blanked and amounts
' carry a currency sign. The report's own BeforePrint removes the transport-company cells when
' that setting is off.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class OrderSummaryReport

    Private _useForex As Boolean
    Private _showTransportCompany As Boolean

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysArgs, szReportTitle)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim rApp = BusinessObjects.Registry.AppReg(mSysArgs)
        ' Both settings are cached for the report's lifetime, so every BeforePrint handler uses
        ' the values read here.
        _useForex = rApp.UseForex
        _showTransportCompany = rApp.ShowTransportCompanyOnOrderSummary
        rApp = Nothing
    End Sub

    Public Sub SetOrdering(ByVal orderBy As String, ByVal direction As System.Windows.Forms.SortOrder)
        ' Enabling the sorting summary orders whole groups by a summary over orderBy rather than
        ' by the group value.
        With GroupHeader1.SortingSummary
            .Enabled = True
            .FieldName = orderBy
            .SortOrder = direction
            .Function = DevExpress.XtraReports.UI.SortingSummaryFunction.Custom
        End With
    End Sub

    Private Sub lblHeaderCurrency_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblHeaderCurrency.BeforePrint
        If _useForex = False Then
            lblHeaderCurrency.Text = ""
        End If
    End Sub

    Private Sub lblRowCurrency_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblRowCurrency.BeforePrint
        If _useForex = False Then
            lblRowCurrency.Text = ""
        End If
    End Sub

    Private Sub lblHeaderAmount_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblHeaderAmount.BeforePrint
        Try
            Dim lbl As XRTableCell = CType(sender, XRTableCell)
            If _useForex Then
                ' For a summary of 1234.5 this prints "1234.50" with forex, or "$1234.50" without.
                lbl.Summary.FormatString = "{0:0.00}"
            Else
                lbl.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub lblRowAmount_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblRowAmount.BeforePrint, lblRowPricePerUnit.BeforePrint
        Try
            Dim lbl As XRTableCell = CType(sender, XRTableCell)
            ' The cell text is parsed to Decimal and rewritten. If it does not parse, the
            ' exception is swallowed and the cell keeps its raw text. For 1234.5, n2 gives
            ' "1,234.50", while c2 adds the current culture's currency symbol.
            Dim amount As Decimal = CType(lbl.Text, Decimal)
            If _useForex Then
                lbl.Text = String.Format("{0:n2}", amount)
            Else
                lbl.Text = String.Format("{0:c2}", amount)
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub lblTotalAmount_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalAmount.BeforePrint
        Try
            Dim lbl As XRLabel = CType(sender, XRLabel)
            If _useForex Then
                lbl.Summary.FormatString = "{0:0.00}"
            Else
                lbl.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        If _useForex Then
            ' With forex, the single total and its labels are hidden so the currency subreport
            ' shows the totals instead.
            Me.XrLabel3.Visible = False
            Me.XrLabel4.Visible = False
            Me.XrLabel5.Visible = False
            Me.XrLabel6.Visible = False
            Me.XrLabel2.Visible = False
            Me.lblTotalAmount.Visible = False

            subReportOrderSummaryCurrencyReport.Visible = True
            Dim currencyReport As New OrderSummaryCurrencyReport()

            currencyReport.DataSource = Me.DataSource
            Me.subReportOrderSummaryCurrencyReport.ReportSource = currencyReport
        End If
    End Sub

    Private Sub OrderSummaryReport_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles MyBase.BeforePrint
        If Not _showTransportCompany Then
            ' Now remove the transport company
            Me.XrTable3.Rows.FirstRow.DeleteCell(lblTransportCompanyHeader)
            Me.XrTable1.Rows.FirstRow.DeleteCell(lblTransportCompanyDetail)
        End If
    End Sub

End Class
