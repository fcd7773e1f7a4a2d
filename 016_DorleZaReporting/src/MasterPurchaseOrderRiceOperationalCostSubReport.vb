' Formats a sub-report whose data source is a DataTable of cost rows. When the footer prints, the
' GST mode from the stored system arguments decides the footer: in any mode other than no-GST, the
' footer labels show totals from the rows; in no-GST mode, the GST labels are hidden. Row price
' cells are reformatted as they print.
Imports System.Data
Imports DorleZa.Reporting.PurchaseOrderSundryCostSubReportDsTableAdapters
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.BusinessObjects

Public Class MasterPurchaseOrderRiceOperationalCostSubReport

    ''' <summary>
    ''' Set in the constructor so the footer can look up the GST mode at print time.
    ''' </summary>
    Dim _sysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()
        _sysArgs = sysArgs

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "Reporting Code"

    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint

        Dim mode = GSTModeHelper.GetGstMode(_sysArgs, Nothing)

        If mode <> GSTModeHelper.GSTMode.NoGst Then
            CalculateGst()
        Else
            lblGSTAmount.Visible = False
            lblTotalGSTAmount.Visible = False
            lblGst.Visible = False
        End If
    End Sub

    Private Sub CalculateGst()

        Dim dt As DataTable
        dt = DirectCast(DataSource, DataTable)

        ' The row count is used as a Boolean, so an empty table skips the sums and leaves the
        ' labels unchanged.
        If dt.Rows.Count Then
            ' Get the total GST for the order
            Dim totalGst = (From row In dt Select row.NzDec("Gst")).Sum
            ' Each row adds TotalCost plus Gst, so a row with 100 and 10 gives 110.00.
            Dim totalInclGst = (From row In dt Select row.NzDec("TotalCost") + row.NzDec("Gst")).Sum

            lblTotalInclGst.Text = String.Format("{0:n2}", totalInclGst)
            lblGst.Text = String.Format("{0:n2}", totalGst)

        End If

    End Sub

    Private Sub lblRowUnitPrice_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblRowUnitPrice.BeforePrint, lblRowTotalPrice.BeforePrint

        Try
            Dim txtbox As XrTableCell = CType(sender, XrTableCell)
            ' Implicit string-to-Decimal conversion; non-numeric text throws, and the cell keeps
            ' its text.
            Dim value As Decimal = txtbox.Text
            ' Unit prices get three decimals (2.5 shows as 2.500), and totals get two.
            txtbox.Text = String.Format(If(txtbox Is lblRowUnitPrice, "{0:n3}", "{0:n2}"), value)
        Catch ex As Exception
            'do nothing here
        End Try

    End Sub

    Private Sub lblRowTotalPrice_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalPrice.BeforePrint, lblGst.BeforePrint

        Try
            Dim txtbox As XrTableCell = CType(sender, XrTableCell)
            txtbox.Summary.FormatString = "{0:n2}"
        Catch ex As Exception
            'do nothing here
        End Try

    End Sub

#End Region


End Class
