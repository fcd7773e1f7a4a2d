Imports DorleZa.BusinessObjects
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces
Imports System.Data.OleDb
Imports Torvovia.Reporting

Partial Public Class BctiReportBraronor
    Inherits DevExpress.XtraReports.UI.XtraReport

	' Load reporting footer detail
	Private Sub LoadReportFooterDetail()

		' Determine GST rate
		Dim gstFactor As Decimal = GSTRate.GetGSTRate(_paymentInvoice.InvoiceDate, _sysArgs) / 100

		' Need to get GST rate from the period of the invoice date

		' Calculate sale total
		Dim saleSubTotal As Decimal
		Dim saleGst As Decimal
		Dim saleTotal As Decimal
		saleSubTotal = ReportData.AsEnumerable.Sum(Function(row) row.NzDec("TotalGross"))
		saleGst = saleSubTotal * gstFactor
		' Calculate cost total
		Dim costSubTotal As Decimal
		Dim costGst As Decimal
		Dim costTotal As Decimal
		costSubTotal = ReportData.AsEnumerable.Sum(Function(row) row.NzDec("TotalCost"))
		costGst = costSubTotal * gstFactor
		costTotal = costSubTotal + costGst

		' Display sale total
		' Check to see that the supplier has been setup as a GST applicable supplier
		' or not
		If Registry.AppReg(_sysArgs).EnableGSTApplicable AndAlso Not _paymentInvoice.Supplier.Entity.GstApplicable Then
			txtSaleGst.Text = "$0.00"
			' Only sales GST is waived for a supplier not registered for GST, and only when the
			' app setting enables that check; cost GST is still charged.
			saleTotal = saleSubTotal

		Else
			txtSaleGst.Text = String.Format("{0:c2}", saleGst)
			saleTotal = saleSubTotal + saleGst

		End If
		txtSaleNetTotal.Text = String.Format("{0:c2}", saleTotal)

		' Display cost total
		txtCostGst.Text = String.Format("{0:c2}", costGst)
		txtCostNetTotal.Text = String.Format("{0:c2}", costTotal)

		' Display total invoice
		txtInvoiceNetTotal.Text = String.Format("{0:c2}", saleTotal - costTotal)

		' Notes
		txtNotes.Text = _paymentInvoice.PaymentPool.PaymentRun.Comment

		' Cost types
		LoadCostTypeSubReport()

		' Average Size
		LoadAverageSizeReport()

	End Sub

	' Load the report for the average size
	Private Sub LoadAverageSizeReport()

		Dim vertReport As BctiAverageSizeReport

		Try
			' Create report instance
			vertReport = New BctiAverageSizeReport

			vertReport.DataSource = ReportData
			vertReport.DataMember = ""
			vertReport.DataAdapter = Nothing
			' Assign report to control
			subAverageSize.ReportSource = vertReport

		Catch ex As Exception
			' Do nothing

		End Try

	End Sub


	Private Sub LoadCostTypeSubReport()

		Dim coverageTable As DataTable

		' Any failure leaves the cost sub-report empty, and the rest of the report still prints.
		Try
			' Populate list of cost types with quantity
			coverageTable = New DataTable
			With coverageTable.Columns
				.Add("CostType", GetType(String))
				.Add("Quantity", GetType(Decimal))
			End With

			Dim newRow As DataRow

			For Each lines In _paymentInvoice.PaymentInvoiceCostLines.
					GroupBy(Function(cl) cl.CostTypeId)

				newRow = coverageTable.NewRow
				' A group always has at least one line, so the first line's description names the
				' whole cost type.
				newRow.Item("CostType") = lines(0).CostType.CostTypeDescription
				newRow.Item("Quantity") = lines.Sum(Function(cl) cl.Total)

				' Cost types whose lines total zero are left out, so they do not show in the
				' sub-report.
				If CDec(newRow.Item("Quantity")) <> 0 Then coverageTable.Rows.Add(newRow)

			Next

			' If no cost type is left, the sub-report gets no source and prints nothing.
			If coverageTable.Rows.Count = 0 Then Exit Sub

			Dim vertReport As BctiCostSubReport
			vertReport = New BctiCostSubReport

			vertReport.DataSource = coverageTable
			vertReport.DataMember = ""
			vertReport.DataAdapter = Nothing

			' Assign report to control
			subCostTypes.ReportSource = vertReport

		Catch ex As Exception
			' Do nothing
		End Try

	End Sub

	Private Sub pbLogoTop_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pbLogoTop.BeforePrint

		' Get payment pool
		Dim paymentPool As PaymentPool = New PaymentPool(_sysArgs)
		paymentPool.OpenRecord(GetCurrentColumnValue("PaymentPoolId"))

		Dim coverLetterPath As String = paymentPool.PaymentRun.BctiCoverLetterPath

		If pbLogo.Image IsNot Nothing _
			AndAlso Not String.IsNullOrEmpty(coverLetterPath) _
			AndAlso Registry.AppReg(_sysArgs).EnableBCTICoverPage Then	' Registry key to disable the cover page

			' Need to work out the scale of the image
			Dim scale As Decimal = 1D
			If pbLogo.Image.Height > pbLogo.Image.Width Then
				' The longer side is capped at 168 and both sides use the same scale, keeping the
				' aspect ratio. For example, 336x200 gives a scale of 0.5 and a size of 168x100.
				' Smaller images are never enlarged.
				If pbLogo.Image.Height > 168 Then
					scale = 168 / pbLogo.Image.Height
				End If
			Else
				If pbLogo.Image.Width > 168 Then
					scale = 168 / pbLogo.Image.Width
				End If
			End If
			' Scale the image so it fits on the page
			' Scale Height and Width accordingly
			pbLogoTop.HeightF = pbLogo.Image.Height * scale
			pbLogoTop.WidthF = pbLogo.Image.Width * scale

		Else
			' The top logo is hidden when there is no image, no cover letter path, or the cover
			' page setting is off.
			e.Cancel = True
		End If

	End Sub


End Class
