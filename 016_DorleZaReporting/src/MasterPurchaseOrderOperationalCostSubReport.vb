' Prints the operational cost rows of a master purchase order and formats every amount as a plain
' two-decimal number when the registry's forex flag is set, or as currency otherwise. The
' constructor reads that flag once, and the header, row-cell and footer BeforePrint handlers then
' use it as each band prints. The GST mode is checked again in both header and footer. When that
' mode hides GST lines, the heading is blanked and the footer GST labels are hidden; otherwise the
' footer totals are summed from the bound DataTable.
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class MasterPurchaseOrderOperationalCostSubReport
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Set only in the constructor; it picks "n2" over "c2" formatting in all handlers.
    ''' </summary>
    Private _useForex As Boolean
	Public Sub New(ByVal sysArgs As ISystemArguments)
		InitializeComponent()
		_sysArgs = sysArgs

        Dim regWrap = Registry.AppReg(_sysArgs)
        _useForex = regWrap.UseForex
        regWrap = Nothing

    End Sub
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        If GSTModeHelper.GetGstMode(_sysArgs, Nothing) <> GSTModeHelper.GSTMode.ExcludeGstInTotalsAndGstLinesHidden Then
            CalculateGst()
        Else
            lblGSTAmount.Visible = False
            lblTotalGSTAmount.Visible = False
            lblGst.Visible = False
        End If
    End Sub

    Private Sub CalculateGst()
        Dim _dataSource As DataTable = CType(Me.DataSource, DataTable)
        ' An empty table leaves the footer labels with their designer text.
        If _dataSource.Rows.Count <> 0 Then
            Dim gstVal = _dataSource.AsEnumerable().Sum(Function(row) row.NzDec("Gst"))
            ' For example, rows with TotalCost 100 and Gst 10, and TotalCost 50 and Gst 5, give a
            ' GST of 15 and a total of 165.
            Dim totalVal = _dataSource.AsEnumerable().Sum(Function(row) row.NzDec("TotalCost") + row.NzDec("Gst"))

            If _useForex Then
                lblTotalInclGst.Text = String.Format("{0:n2}", totalVal)
                lblGst.Text = String.Format("{0:n2}", gstVal)
            Else
                lblTotalInclGst.Text = String.Format("{0:c2}", totalVal)
                lblGst.Text = String.Format("{0:c2}", gstVal)
            End If
        End If
    End Sub

    Private Sub lblRowUnitPrice_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblRowUnitPrice.BeforePrint,
                                                                                           lblRowTotalPrice.BeforePrint,
                                                                                           lblRowGst.BeforePrint
        ' Text that does not convert to Decimal throws, and the empty Catch leaves the cell's text
        ' as it was.
        Try
            Dim lbl As XRTableCell = CType(sender, XRTableCell)
            Dim amt As Decimal = CType(lbl.Text, Decimal)

            If _useForex Then
                lbl.Text = String.Format("{0:n2}", amt)
            Else
                lbl.Text = String.Format("{0:c2}", amt)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This sets the summary's format string instead of the text, so the format applies when the
    ''' summary value is calculated.
    ''' </summary>
    Private Sub lblRowTotalPrice_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblTotalPrice.BeforePrint, lblGst.BeforePrint

        Try
            Dim lbl As XRTableCell = CType(sender, XRTableCell)
            If _useForex Then
                lbl.Summary.FormatString = "{0:0.00}"
            Else
                lbl.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception
        End Try

    End Sub


    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint

        ' Uses the same mode test as the footer, so the heading shows only when the footer GST
        ' figures do.
        If GSTModeHelper.GetGstMode(_sysArgs, Nothing) <> GSTModeHelper.GSTMode.ExcludeGstInTotalsAndGstLinesHidden Then
            lblGstHead.Text = "GST"
        Else
            lblGstHead.Text = ""
        End If
    End Sub
End Class
