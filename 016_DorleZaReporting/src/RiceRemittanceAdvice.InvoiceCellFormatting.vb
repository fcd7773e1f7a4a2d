Option Strict On
Option Explicit On
Option Infer Off
Imports DevExpress.XtraReports.UI

Partial Public Class RiceRemittanceAdvice
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region "Private Events"

    ''' <summary>
    ''' set the invoice type
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>

    Private Sub cellInvoiceType_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles cellInvoiceType.BeforePrint
        ' Any failure, such as a missing payment or payment type, is swallowed, so the cell keeps
        ' its current text and the report still prints.
        Try
            'get the type from the object recordset
            cellInvoiceType.Text = Payment.PaymentType.PaymentTypeDescription
        Catch
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' set the invoice date
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>

    Private Sub cellInvoiceDate_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles cellInvoiceDate.BeforePrint
        ' Short date follows the current culture's settings. A missing payment leaves the cell
        ' unchanged.
        Try
            'set the invoice date
            cellInvoiceDate.Text = FormatDateTime(Payment.PaymentDate, DateFormat.ShortDate)
        Catch
            'do nothing
        End Try
    End Sub

#End Region

End Class
