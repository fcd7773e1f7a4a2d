' Turns grower payment invoices into purchase invoice transactions and posts them, one payment
' invoice at a time. ExportGrowerInvoices fetches the invoice rows and the sundry cost rows for
' the base class's InvoiceIds, then groups the invoice rows by PaymentInvoiceId. For each group it
' builds one payload: the purchase rows come first, then the matching cost rows as negative-cost
' lines. Each payload is wrapped by IntegrationTransaction and sent through the inherited Post,
' and the payment invoice is flagged Exported only after a successful post. Posting and flagging
' failures are collected per document, so later groups still run, and all failures are reported
' together at the end.
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports DorleZa.DataExport.JsonObjects
Imports Torvovia.Core

Public Class BcGrowerInvoice
	Inherits BcExportBase

	Private Const API_ROUTE As String = "integrationTransactions"
	Private Const TRANSACTION_TYPE As String = "Purchase Document"

	''' <summary>
	''' Fallback G/L account for purchase rows whose GLCode is blank; it is read once from the app
	''' registry in the constructor.
	''' </summary>
	Private _growerPaymentGlCode As String
	Private _growerPaymentGlDescription As String

	Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, invoiceData As DataTable, token As String, apiUri As String, companyName As String)

		MyBase.New(sysArgs, invoiceData, token, apiUri, companyName)

		Dim appReg As RegistryWrappers.AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs, _dbTrans)

		_growerPaymentGlCode = appReg.BCGrowerPaymentGlCode
		_growerPaymentGlDescription = appReg.BCGrowerPaymentGlDescription

		appReg = Nothing

	End Sub

	Public Function ExportGrowerInvoices() As Torvovia.Interfaces.IMethodResult

		Dim exportFailures As New List(Of String)

		Dim growerInvoices = FetchExportDataSource(InvoiceIds)
		Dim costData = FetchCosts(InvoiceIds)
		' The lookup is keyed by integer id, while the groups below are keyed by the text of the
		' same column, so each key goes back through CInt before lookup; a payment invoice with no
		' costs gets an empty sequence here, not an error.
		Dim costLookup = costData.AsEnumerable.ToLookup(Function(dr) dr.NzInt("PaymentInvoiceId"))

		For Each paymentGroup In growerInvoices.AsEnumerable.GroupBy(Function(dr) dr.NzStr("PaymentInvoiceId"))

			Dim defaultCurrencyId = BusinessObjects.Registry.AppReg(_sysArgs, _dbTrans).DefaultCurrencyId

			Dim poCurrency As New BusinessObjects.Currency(_sysArgs, _dbTrans)
			poCurrency.OpenRecord(defaultCurrencyId)

			' Every header field for the document comes from the group's first row; an invoice
			' number of 1234 gives document number GP1234.
			Dim headerRow = paymentGroup.FirstOrDefault()

			'create the standard cost lines
			Dim growerInvPayload As New GrowerInvoicePayload With {.numberSeries = "PINV-RFP", .documentType = "Invoice", .documentNumber = "GP" & headerRow.NzStr("InvoiceNumber"),
																	.buyFromVendorNumber = headerRow.NzStr("SupplierCode"),
																	.documentDate = FormatDate(headerRow.NzDate("InvoiceDate").Value),
																	.postingDate = FormatDate(headerRow.NzDate("CreatedDateTime").Value),
																	.vendorInvoiceNumber = "GP" & headerRow.NzStr("InvoiceNumber"),
																	.currencyCode = "", .locationCode = headerRow.NzStr("FacilityCode"),
																	.dimensions = PayloadLineDimensions(headerRow)}
			Dim stockPurchaseLines As New List(Of GrowerInvoicePayloadLine)
			Dim lineNo As Integer = 1
			For Each purchaseRow In paymentGroup
				Dim glCode = String.Empty
				If Not String.IsNullOrWhiteSpace(purchaseRow.NzStr("GLCode")) Then
					glCode = purchaseRow.NzStr("GLCode")
				Else
					'use the code from registry.
					glCode = _growerPaymentGlCode
				End If
				' Line numbers are text in steps of ten thousand: lineNo 1 gives 10000 and lineNo
				' 2 gives 20000. Rate is rounded to four places and quantity to two, using
				' Decimal's default round-half-to-even.
				Dim newPurchLine As New GrowerInvoicePayloadLine With {.lineNumber = String.Format("{0}0000", lineNo), .type = "G/L Account", .number = glCode,
																		.description = String.Format("{0} - {1} - {2}", purchaseRow.NzStr("SubVarietyDescription"), purchaseRow.NzStr("GradeDescription"), purchaseRow.NzStr("ProductSizeDescription")),
																		.unitOfMeasureCode = purchaseRow.NzStr("UOM"),
																		.directUnitCost = Math.Round(purchaseRow.NzDec("Rate"), 4),
																		.quantity = Math.Round(purchaseRow.NzDec("Quantity"), 2),
																		.dimensions = growerInvPayload.dimensions
																		}
				' The Decimal cost converts to Boolean, so only a non-zero cost adds a line, and
				' lineNo advances only then, which keeps the numbering free of gaps.
				If newPurchLine.directUnitCost Then
					stockPurchaseLines.Add(newPurchLine)
					lineNo += 1
				End If
			Next

			'create the cost lines dynamically as extra lines on the invoice payload
			Dim unitCostLines = costLookup.Item(CInt(paymentGroup.Key))

			' Each rate is negated so the sundry cost reduces what is owed to the grower: a rate
			' of 2.5 becomes -2.5. The account comes only from AccountingCode, with no registry
			' fallback.
			For Each row In unitCostLines
				'InvoiceCost For the Grower
				Dim costPurchaseLine As New GrowerInvoicePayloadLine With {.lineNumber = String.Format("{0}0000", lineNo), .type = "G/L Account", .number = row.NzStr("AccountingCode"),
																							.description = String.Format("{0} - {1}", row.NzStr("SundryCostTypeCode"), row.NzStr("SundryCostTypeDescription")),
																							.unitOfMeasureCode = row.NzStr("UnitOfMeasure"),
																							.directUnitCost = Math.Round(-1 * row.NzDec("Rate"), 4),
																							.quantity = Math.Round(row.NzDec("Quantity"), 2),
																							.dimensions = CostPayloadLineDimensions(headerRow)
																							}
				If costPurchaseLine.directUnitCost Then
					stockPurchaseLines.Add(costPurchaseLine)
					lineNo += 1
				End If
			Next
			growerInvPayload.purchaseLines = stockPurchaseLines

			Dim json As String = IntegrationTransaction.CreateSerializedTransaction(TRANSACTION_TYPE, growerInvPayload, Nothing)
			Dim postResult As Torvovia.Interfaces.IMethodResult = Post(json, API_ROUTE, "")

			' Flagging runs only after a successful post, so a failed post leaves the payment
			' invoice unexported.
			If Not postResult.IsSuccessful Then
				exportFailures.Add(String.Format("{0} - {1}", growerInvPayload.documentNumber, postResult.ErrorMessage))
			Else
				'set the payment status to exported
				Dim exportedResult As Torvovia.Interfaces.IMethodResult = SetGrowerInvoicesExported({headerRow.NzInt("PaymentInvoiceId")}.ToList)
				If Not exportedResult.IsSuccessful Then
					exportFailures.Add(String.Format("{0} - {1}", growerInvPayload.documentNumber, exportedResult.ErrorMessage))
				End If
			End If

		Next

		If exportFailures.Any Then

			' A single failure makes the whole result FatalError, with one document-and-message
			' entry per line.
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FatalError, exportFailures.ToDelimitedString(vbCrLf))

		Else

			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

		End If

	End Function

	Private Function FetchExportDataSource(paymentInvoiceIds As List(Of Integer)) As DataTable

		Return BcGrowerInvoiceDataFetch.FetchGrowerInvoices(_sysArgs, _dbTrans, paymentInvoiceIds)

	End Function

	Private Function FetchCosts(paymentInvoiceIds As List(Of Integer)) As DataTable

		Return BcGrowerInvoiceDataFetch.FetchGrowerInvoiceCosts(_sysArgs, _dbTrans, paymentInvoiceIds)

	End Function

	Private Function FormatDate(dateValue As DateTime) As String

		' Zero-padded year-month-day text, the same form the sales credit export writes.
		Return dateValue.ToString("yyyy-MM-dd")

	End Function

	Private Function SetGrowerInvoicesExported(paymentInvoiceIds As List(Of Integer)) As Torvovia.Interfaces.IMethodResult

		Dim payObj As New BusinessObjects.PaymentInvoice(_sysArgs, _dbTrans)
		' Sets Exported to True through one bulk update; the export passes a single id per group.
		Return payObj.BulkUpdateFields(paymentInvoiceIds, True, New Torvovia.Core.BulkUpdateField("Exported", True))

	End Function

End Class

''' <summary>
''' Three plain string properties holding a transaction type, a serialized payload and a reference.
''' </summary>
Friend Class BcPurchaseOrderJson
	Public Property type As String
	Public Property payload As String
	Public Property reference As String
End Class
