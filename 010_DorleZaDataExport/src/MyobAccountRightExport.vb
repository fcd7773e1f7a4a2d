' Builds tab-delimited export files for an accounting system from a table of selected records,
' each carrying an Id and a TypeId. Export picks a branch by the TypeId of the first group, runs
' the matching fetch method to shape a display table, and hands that table with ParseFilePath to
' ExportUtil. The sales, credit and debit fetches query their own views, can consolidate lines per
' invoice and tax code, format money as text, drop raw columns, and add blank separator rows and a
' header row. The supplier-payment path runs GetBCTIData, AddThroughputCostBreakdown and
' FormatCosts, then groups rows in FetchGrowerPaymentData and separates invoices with
' AddEmptyRows. Registry settings read through _sysArgs supply the folder, account codes, tax
' codes and the consolidation switch.
Imports System.IO
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers
Imports System.Data.Common


''' <summary>
''' Each instance writes to one file: the folder is read at construction and the file name is fixed
''' on first use, so a new file name needs a new instance.
''' </summary>
Public Class MyobAccountRightExport
	Implements IAccountingExport

	''' <summary>
	''' Passed to every registry lookup and data view, so all reads use the same system context.
	''' </summary>
	Private _sysArgs As ISystemArguments
	Private _exportFolder As String
	''' <summary>
	''' Empty until Filename is first read; the empty string marks a name not yet generated.
	''' </summary>
	Private _fileName As String = String.Empty

	Public ReadOnly Property Filename As String
		Get
			' The name is generated once per instance from the current time as two-digit day,
			' month, year, hour, minute and second. Repeated calls, including each ParseFilePath
			' call, return that same name.
			If _fileName = String.Empty Then
				_fileName = $"FreshPackAccounts{Format(DateTime.Now, "ddMMyyHHmmss")}.txt"
			End If

			Return _fileName

		End Get
	End Property

	''' <summary>
	''' Read from the registry on every access rather than cached, so each test in FetchData,
	''' FetchCreditData and FetchDebitData sees the current setting.
	''' </summary>
	Public ReadOnly Property ConsolidateInvoiceData() As Boolean

		Get
			Return Registry.AppReg(_sysArgs).MyobARConsolidateInvoiceData

		End Get

	End Property

	Public Sub New(sysArgs As ISystemArguments)

		_sysArgs = sysArgs
		' The export folder is captured here once; later registry changes do not affect this
		' instance.
		_exportFolder = Registry.AppReg(_sysArgs).InvoiceExportFolder

	End Sub


	''' <summary>
	''' Groups the selection by TypeId, but every branch of the Select, including Case Else,
	''' returns, so only the first group is handled. Each fetch method receives the whole
	''' exportData, not just that group. An empty table skips the loop and reports success without
	''' writing a file.
	''' </summary>
	Public Function Export(exportData As DataTable) As IMethodResult Implements IAccountingExport.Export

		For Each entity In exportData.AsEnumerable.GroupBy(Function(x) x("TypeId"))

			Select Case CInt(entity.ElementAtOrDefault(0)("TypeId"))

				Case BusinessObjects.Util.InvoiceType.SalesInvoice
					Dim invoiceData As DataTable = FetchData(exportData)
					' An empty result returns FailedValidation before any file is written.
					If invoiceData.Rows.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation,
						"There was no data returned for the selected invoices, for the selected Accounting System: MYOB Account Right.")

					' Sales, credit and debit exports pass False and an empty string, while
					' supplier-payment and purchase-order exports pass True and "{}"; each call
					' names the Id column in its list.
					ExportUtil.DataTableToTabDelimitedCSV(invoiceData, ParseFilePath, False, New List(Of String)({"Id"}), "")

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				Case BusinessObjects.Util.InvoiceType.BuyerCreatedTaxInvoice
					' Supplier-payment rows come back already grouped and separated by blank rows,
					' with no header row added.
					Dim invoiceData As DataTable = FetchGrowerPaymentData(exportData)
					If invoiceData.Rows.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation,
						"There was no data returned for the selected BCTI, for the selected Accounting System: MYOB Account Right.")

					ExportUtil.DataTableToTabDelimitedCSV(invoiceData, ParseFilePath, True, New List(Of String)({"Id"}), "{}")

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)


				Case BusinessObjects.Util.InvoiceType.PurchaseOrderGroup
					' Only finalised groups among the selected Ids are returned, so a selection
					' with none finalised fails here.
					Dim purchaseOrderData As DataTable = FetchPurchaseOrderData(exportData)
					If purchaseOrderData.Rows.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation,
						"There was no data returned for the selected Purchase Order Group.")

					ExportUtil.DataTableToTabDelimitedCSV(purchaseOrderData, ParseFilePath, True, New List(Of String)({"Id"}), "{}")

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				Case BusinessObjects.Util.InvoiceType.CreditInvoice
					Dim invoiceData As DataTable = FetchCreditData(exportData)
					If invoiceData.Rows.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation,
						"There was no data returned for the selected invoices, for the selected Accounting System: MYOB Account Right.")

					ExportUtil.DataTableToTabDelimitedCSV(invoiceData, ParseFilePath, False, New List(Of String)({"Id"}), "")

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)


				Case BusinessObjects.Util.InvoiceType.DebitInvoice
					Dim invoiceData As DataTable = FetchDebitData(exportData)
					If invoiceData.Rows.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation,
						"There was no data returned for the selected invoices, for the selected Accounting System: MYOB Account Right.")

					ExportUtil.DataTableToTabDelimitedCSV(invoiceData, ParseFilePath, False, New List(Of String)({"Id"}), "")

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)


				Case Else
					' A TypeId with no matching case reports success without writing anything.
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End Select
		Next

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

	End Function

	''' <summary>
	''' Turns supplier payment detail into one output row per combination of invoice number, account
	''' number, tax code and accounting description. Ordinary rows post the summed Total to the
	''' registry default account. Rows flagged IsCost by GetBCTIData post to their own account and
	''' tax code, with amounts shown as negative. The column order of newTable is the column order
	''' of the file.
	''' </summary>
	Private Function FetchGrowerPaymentData(exportData As DataTable) As DataTable

		Dim supplierRecord As New Supplier(_sysArgs)

		Dim idsList = (From row In exportData.AsEnumerable Select row("Id")).ToList
		Dim invoiceData As DataTable = GetBCTIData(idsList)
		Dim newTable As New DataTable
		' Column defaults fill anything a row does not set: tax code "FRE", payment terms "5", tax
		' amount "$0.00" and a memo prefix that the supplier name is appended to below. Columns
		' are created without a type, so all are strings.
		newTable.Columns.AddRange({New DataColumn("Account Name") With {.DefaultValue = ""},
									New DataColumn("Account Number") With {.DefaultValue = ""},
									New DataColumn("Name on Card") With {.DefaultValue = ""},
									New DataColumn("TaxAmount") With {.DefaultValue = "$0.00"},
									New DataColumn("Invoice No") With {.DefaultValue = ""},
									New DataColumn("Payment Terms") With {.DefaultValue = "5"},
									New DataColumn("Customer PO") With {.DefaultValue = ""},
									New DataColumn("Tax Code") With {.DefaultValue = "FRE"},
									New DataColumn("Account No") With {.DefaultValue = ""},
									New DataColumn("Amount") With {.DefaultValue = ""},
									New DataColumn("Description") With {.DefaultValue = ""},
									New DataColumn("Inclusive") With {.DefaultValue = ""},
									New DataColumn("JournalMemo") With {.DefaultValue = "Purchase; "},
									New DataColumn("Job Number") With {.DefaultValue = ""},
									New DataColumn("Date") With {.DefaultValue = ""}
								 })

		' The key includes TaxCode and AccountingDescription, so cost lines with different tax
		' codes on the same invoice and account stay on separate rows.
		For Each invoice In invoiceData.AsEnumerable.GroupBy(Function(g) New With {Key .invoice = g("Invoice No"), Key .accNo = g("Account No"), Key .taxcode = g("TaxCode"), Key .accdes = g("AccountingDescription")})
			Dim newRow = newTable.NewRow

			Dim accountName As String = ""
			Dim JobNumber As String = ""
			' The same Supplier object is reopened for each group. When opening fails, the name,
			' memo suffix and job number stay empty.
			If supplierRecord.OpenRecord(CInt(invoice.ElementAtOrDefault(0)("SupplierId"))).Result = IMethodResult.MethodResultStatus.Success Then
				accountName = supplierRecord.ExportSiteName
				JobNumber = supplierRecord.PropertyNumber
			End If

			newRow("Account Name") = accountName
			newRow("Invoice No") = invoice.Key.invoice
			newRow("Account No") = invoice.ElementAtOrDefault(0)("Account No")
			newRow("Description") = invoice.ElementAtOrDefault(0)("Description")

			' "$#.00" prints no thousands separator and no leading zero, so 1234.5 becomes
			' "$1234.50" and 0.5 becomes "$.50".
			newRow("Amount") = invoice.Sum(Function(s) CType(s("Total"), Decimal)).ToString("$#.00")
			newRow("Description") = invoice.ElementAtOrDefault(0)("Description")

			With newRow
				' Appends to the "Purchase; " default, giving that prefix followed by the supplier
				' name.
				.Item("JournalMemo") &= accountName

			End With
			' ToShortDateString follows the current culture, unlike the fixed dd/MM/yyyy used for
			' sales, credits and debits.
			newRow("Date") = CDate(invoice.ElementAtOrDefault(0)("Date")).ToShortDateString

			newRow("Job Number") = JobNumber

			' The first row's flag decides for the whole group. Totals above zero are printed with
			' a leading minus, so a summed Total of 87.5 becomes "-$87.50", while zero or negative
			' sums print "$0.00". The GST sum is handled the same way.
			If CBool(invoice.ElementAtOrDefault(0)("isCost")) Then


				newRow("TaxAmount") = If(invoice.Sum(Function(s) CType(s("GstAmount"), Decimal)) <= 0, "$0.00", invoice.Sum(Function(s) CType(s("GstAmount"), Decimal)).ToString("-$#.00"))

				newRow("Tax Code") = invoice.ElementAtOrDefault(0)("TaxCode")
				newRow("Account No") = invoice.Key.accNo
				newRow("Amount") = If(invoice.Sum(Function(s) CType(s("Total"), Decimal)) <= 0, "$0.00", invoice.Sum(Function(s) CType(s("Total"), Decimal)).ToString("-$#.00"))
				newRow("Description") = invoice.ElementAtOrDefault(0)("Description")
			End If


			' The formatted amount is converted back to a number, and only rows where it is
			' non-zero are added, so groups netting to zero are left out of the file.
			If CDec(newRow("Amount")) <> 0 Then
				newTable.Rows.Add(newRow)
			End If

		Next

		' Sorting and separator insertion happen after all rows exist; AddEmptyRows returns a new
		' table, so the result must be reassigned.
		newTable = AddEmptyRows(newTable)

		Return newTable

	End Function

	''' <summary>
	''' Sorts rows by Invoice No and inserts a blank row before each row whose invoice number
	''' differs from the one above. Indexes are gathered first and applied afterwards, offset by
	''' AddedRows so earlier inserts do not misplace later ones. For example, invoice numbers A, A,
	''' B, C give indexes 2 and 3, inserted at 2 and 4, producing A, A, blank, B, blank, C. The sort
	''' compares text, so "10" comes before "9".
	''' </summary>
	Private Function AddEmptyRows(dt As DataTable) As DataTable

		Dim _emptyRowIndexes As New List(Of Integer)

		Dim lastInvoiceNo As String = ""
		Dim rowIndex = 0

		Dim sortedView = New DataView(dt)
		sortedView.Sort = "Invoice No ASC"

		' ToTable builds a new table in sorted order; the table passed in is left unsorted and
		' without separators.
		dt = sortedView.ToTable

		For Each row As DataRow In dt.Rows
			' A row with an empty invoice number clears the comparison, so no separator goes
			' before the row that follows it.
			If lastInvoiceNo <> "" Then
				If lastInvoiceNo <> CStr(row("Invoice No")) Then
					_emptyRowIndexes.Add(rowIndex)
				End If
			End If

			lastInvoiceNo = CStr(row("Invoice No"))
			rowIndex += 1
		Next

		Dim AddedRows As Integer = 0
		For Each idx In _emptyRowIndexes

			Dim newRow = dt.NewRow

			For Each column As DataColumn In dt.Columns
				' Every column receives an empty string, which the string-typed columns of the
				' supplier-payment table accept.
				newRow(column.ColumnName) = ""
			Next

			dt.Rows.InsertAt(newRow, idx + AddedRows)

			AddedRows += 1
		Next

		Return dt

	End Function

	''' <summary>
	''' Loads supplier payment invoice lines for the given ids and adds IsCost, Account No,
	''' Description, GstAmount and TaxCode columns whose defaults come from the registry. Throughput
	''' lines are then replaced by summary rows, rates and quantities are rescaled, and each cost
	''' group gets its own account, description, tax code and GST. Finally, InvoiceNumber and
	''' InvoiceDate are renamed to the names FetchGrowerPaymentData reads.
	''' </summary>
	Private Function GetBCTIData(ids As List(Of Object)) As DataTable

		Dim criteria As New BusinessObjects.ReportDataFactory.SupplierPaymentInvoiceCriteriaArguments

		Dim paymentInvoiceArgs As New vw_PaymentInvoiceCosts.FilterArguments

		Dim AccountNo As String = ""
		Dim AccountName As String = ""
		Dim taxCode$ = ""
		With Registry.AppReg(_sysArgs)
			AccountNo = .MyobARAccountNo
			AccountName = .MyobARAccountName
			taxCode = .DefaultMyobArGstTaxCode
		End With

		criteria.PaymentInvoiceIds = ids

		paymentInvoiceArgs.PaymentInvoiceIds("=") = ids.ConvertAll(Of Integer)(Function(x) CType(x, Integer))

		Dim invoiceData As DataTable = BusinessObjects.ReportDataFactory.GetSupplierPaymentInvoiceDataSource(_sysArgs, criteria)
		' A column default applies to rows already in the table and to rows created later by
		' NewRow. As a result, every row starts as a non-cost line posted to the registry account,
		' with "$0.00" as its GST text.
		invoiceData.Columns.Add(New DataColumn("IsCost", GetType(Boolean)) With {.DefaultValue = False})
		invoiceData.Columns.Add(New DataColumn("Account No", GetType(String)) With {.DefaultValue = AccountNo})
		invoiceData.Columns.Add(New DataColumn("Description", GetType(String)) With {.DefaultValue = AccountName})
		invoiceData.Columns.Add(New DataColumn("GstAmount", GetType(String)) With {.DefaultValue = "$0.00"})
		invoiceData.Columns.Add(New DataColumn("TaxCode", GetType(String)) With {.DefaultValue = taxCode})
		' The GST rate record is kept across rows and reopened only when nothing is loaded yet or
		' an invoice date falls outside its start and end dates.
		Dim gst As GSTRate = New GSTRate(_sysArgs)

		' Runs first so the summary rows it adds take part in the rescaling and in the cost
		' grouping below.
		AddThroughputCostBreakdown(invoiceData)

		' if the cost Tpc is 'per Carton' or per Bin(tipped) then we must muliply Cost rate and Quantity by product size
		' the user enters per 10 kgs say but exports per 1kg, so need to adjust this. Keep the pieces separate and account for 'per carton' or per Bin(tipped) 
		' which the user enters per Bin and we then must take kgms per bin at invoice value. Total remains the same in every case
		FormatCosts(invoiceData)

		' A group is handled as costs when its first row is a throughput cost or its CostTypeCode
		' is not empty; other groups keep the defaults set above.
		For Each cost In invoiceData.AsEnumerable.GroupBy(Function(g) g("CostTypeCode"))
			If CInt(cost.ElementAtOrDefault(0)("CostTypeId")) = CostType.CostTypeIndex.Throughput Or Not String.IsNullOrEmpty(cost.Key) Then

				For Each row In cost

					row("IsCost") = True
					' Throughput rows post to their CostTypeCode with the throughput type
					' description; other costs use their AccountingCode and AccountingDescription.
					If CInt(cost.ElementAtOrDefault(0)("CostTypeId")) = CType(CostType.CostTypeIndex.Throughput, Integer) Then
						row("Account No") = row("CostTypeCode")
						row("Description") = row("CostTypeDescription")
					Else
						row("Account No") = row("AccountingCode")
						row("Description") = row("AccountingDescription")
					End If

					If CBool(row("GstApplicable")) Then

						If gst.ID <= 0 OrElse (CDate(row("InvoiceDate")) > gst.EndDate OrElse CDate(row("InvoiceDate")) < gst.StartDate) Then
							Dim gstargs As New GSTRate.FilterArguments
							gstargs.StartDate("<=") = CDate(row("InvoiceDate"))
							gstargs.EndDate(">=") = CDate(row("InvoiceDate"))
							' If no rate covers the invoice date, GstAmount and TaxCode keep their
							' defaults for this row.
							If gst.OpenRecordByFilterArguments(gstargs).Result = IMethodResult.MethodResultStatus.Success Then
								' GstAmount is a string column, so the product is stored as text;
								' a Total of 200 at a rate of 15 stores 30.
								row("GstAmount") = CDec(row("Total")) * (gst.Rate / 100)
								row("TaxCode") = row("AccountingTaxType")

							End If
						Else
							row("GstAmount") = CDec(row("Total")) * (gst.Rate / 100)
							row("TaxCode") = row("AccountingTaxType")
						End If
					Else
						row("TaxCode") = row("AccountingTaxType")
					End If

				Next

			End If
		Next

		' Renamed last because the code above reads InvoiceDate and the breakdown fills
		' InvoiceNumber.
		invoiceData.Columns("InvoiceNumber").ColumnName = "Invoice No"
		invoiceData.Columns("InvoiceDate").ColumnName = "Date"

		Return invoiceData

	End Function


	''' <summary>
	''' Rescales rate and quantity for some charge methods while keeping their product unchanged.
	''' For per-unit-packed and per-pallet-tipped charges, a rate of 20, quantity 5 and ProductSize
	''' 10 become rate 2 and quantity 50, still totalling 100. For per-kg and per-count packed
	''' charges, the quantity becomes the Weight unless the payment method is Count. Total itself is
	''' not touched.
	''' </summary>
	Private Sub FormatCosts(ByRef invoiceData As DataTable)

		' Rows are changed in place; the group key supplies the charge method for the Select Case.
		For Each row In invoiceData.AsEnumerable.GroupBy(Function(g) g.NzInt("ChargeMethodId"))
			For Each invoiceRow In row
				Select Case row.Key
					' if the cost Tpc is 'per Carton' or per Bin(tipped) then we must muliply Cost rate and Quantity by product size
					' the user enters per 10 kgs say but exports per 1kg, so need to adjust this. Keep the pieces separate and account for 'per carton' or per Bin(tipped) 
					' which the user enters per Bin and we then must take kgms per bin at invoice value. Total remains the same in every case
					Case ChargeMethod.ChargeMethodIndex.PerUnitPacked, ChargeMethod.ChargeMethodIndex.PerPalletTipped
						invoiceRow("Rate") = invoiceRow.NzDec("Rate") / invoiceRow.NzDec("ProductSize")
						invoiceRow("Quantity") = invoiceRow.NzDec("Quantity") * invoiceRow.NzDec("ProductSize")
					Case ChargeMethod.ChargeMethodIndex.PerKgPacked, ChargeMethod.ChargeMethodIndex.PerCountPacked
						If invoiceRow.NzInt("PaymentMethodId") <> CInt(PaymentMethod.PaymentMethodIndex.Count) Then
							invoiceRow("Quantity") = invoiceRow.NzDec("Weight")
						End If
				End Select
			Next

		Next

	End Sub


	''' <summary>
	''' Removes every existing throughput row and adds summary rows built from the tipped-pallet
	''' throughput view. One row is added for each throughput type and rate within each combination
	''' of payment run, variety and supplier. The GST and show-detail flags of the new rows come
	''' from the removed rows.
	''' </summary>
	Private Sub AddThroughputCostBreakdown(ByRef invoiceData As DataTable)

		Dim throughputCostAccountCode As String = Registry.AppReg(_sysArgs).DefaultThroughputCostAccountCode
		Dim throughputCostTaxCode As String = Registry.AppReg(_sysArgs).DefaultThroughputCostTaxCode
		Dim AddedThroughputTotal As Boolean = False
		Dim AddedThroughputShowCostDetails As Boolean = True

		' Walking backwards keeps RemoveAt from skipping the row that slides into a removed slot.
		' Because the loop runs from the end, the flags kept are those of the lowest-index
		' throughput row; with none, they stay False and True.
		Dim i As Integer = invoiceData.Rows.Count - 1
		While i >= 0
			If invoiceData.Rows(i).NzInt("CostTypeId") = CostType.CostTypeIndex.Throughput Then
				AddedThroughputTotal = invoiceData.Rows(i)("GSTApplicable")
				AddedThroughputShowCostDetails = invoiceData.Rows(i)("ShowCostDetailOnInvoice")
				invoiceData.Rows.RemoveAt(i)
			End If
			i = i - 1
		End While

		' The grouping runs over the rows left after removal. CInt and CStr throw when
		' PaymentRunId, SupplierId or VarietyCode holds a database null.
		For Each invoice In invoiceData.AsEnumerable.GroupBy(Function(g) New With {
				Key .PaymentRun = CInt(g("PaymentRunId")),
				Key .Variety = CStr(g("VarietyCode")),
				Key .Supplier = CInt(g("SupplierId"))})

			Dim throughputTypeData As DataTable = GetThroughputData(invoice.Key.PaymentRun, invoice.Key.Variety, invoice.Key.Supplier)

			' Throughput lines with quantities 3 and 4 sharing a type and a rate of 12.5 become
			' one row with Quantity 7 and Total 87.5.
			For Each costType In throughputTypeData.AsEnumerable.GroupBy(Function(g) New With {Key .type = g("ThroughputTypeDescription"), Key .rate = g.NzDec("Rate")})

				Dim firstcostType = costType.First
				' GroupBy reads all rows before yielding its first group, so rows added here do
				' not join the groups being walked.
				Dim row = invoiceData.NewRow
				row("InvoiceNumber") = invoice.ElementAtOrDefault(0)("InvoiceNumber")
				row("ChargeMethodDescription") = "Per Bin (Tipped)"
				row("Quantity") = costType.Sum(Function(r) r.NzDec("Quantity"))
				row("Rate") = costType.Key.rate
				row("Total") = row.NzDec("Quantity") * row.NzDec("Rate")
				row("GSTApplicable") = AddedThroughputTotal
				row("ShowCostDetailOnInvoice") = AddedThroughputShowCostDetails
				row("SupplierId") = CInt(invoice.ElementAtOrDefault(0)("SupplierId"))
				row("CostTypeId") = -3
				' The throughput account code goes into CostTypeCode, the column GetBCTIData
				' groups on and copies into Account No.
				row("CostTypeCode") = throughputCostAccountCode
				row("CostTypeDescription") = costType.Key.type
				row("InvoiceDate") = invoice.ElementAtOrDefault(0)("InvoiceDate")
				row("AccountingTaxType") = throughputCostTaxCode
				invoiceData.Rows.Add(row)
			Next
		Next

	End Sub


	''' <summary>
	''' Returns tipped-pallet throughput lines matching the supplier, packrun payment run and
	''' variety exactly.
	''' </summary>
	Private Function GetThroughputData(paymentRunId As Integer, varietyCode As String, supplierId As Integer) As DataTable


		Dim args = New vw_PackrunInvoiceThroughputTippedPallet.FilterArguments
		args.SupplierId("=") = supplierId
		args.PackrunPaymentRunId("=") = paymentRunId
		args.VarietyCode("=") = varietyCode
		Dim data As DataTable = New vw_PackrunInvoiceThroughputTippedPallet(_sysArgs, Nothing).ListAsDataTable(args)

		Return data

	End Function

	''' <summary>
	''' Restricts the purchase order group view to finalised groups among the selected Ids. The
	''' view's own listing method shapes the rows, so no formatting, separators or header are added
	''' here.
	''' </summary>
	Private Function FetchPurchaseOrderData(ExportData As DataTable) As DataTable


		Dim args As New vw_PurchaseOrderGroupsData.FilterArguments

		Dim ids = (From row In ExportData.AsEnumerable Select row.NzInt("Id"))
		args.Finalised("=") = True
		args.PurchaseOrderGroupIds("=") = ids.ToList


		Dim returnTable As DataTable = New vw_PurchaseOrderGroupsData(_sysArgs, Nothing).ListAsDataTableAccountRight(args)

		Return returnTable
	End Function

	''' <summary>
	''' Combines the folder read at construction with the cached file name, so every export from
	''' this instance targets the same path. It is declared without a return type, so it returns
	''' Object.
	''' </summary>
	Function ParseFilePath()
		Return Path.Combine(_exportFolder, Filename)
	End Function

	''' <summary>
	''' Builds the sales invoice file content. It loads view rows for the selected Ids, optionally
	''' consolidates them, and formats money, dates and memo as text. It then removes the raw and
	''' helper columns, inserts blank rows between invoices and puts a header row of field names
	''' first.
	''' </summary>
	Function FetchData(exportData As DataTable) As DataTable
		Dim ids As List(Of Integer) = (From dr In exportData.AsEnumerable Select dr.NzInt("Id")).ToList

		Dim args As New vw_MYOBAccountRightExport.FilterArguments
		args.AddParameter("vw_MYOBAccountRightExport", "Id", DbType.Int32, ids, "IN")

		Dim dtInvoiceData As DataTable = New vw_MYOBAccountRightExport(_sysArgs, Nothing).ListAsDataTable(args)

		' Added before consolidation so Clone below copies them into the consolidated table.
		dtInvoiceData.Columns.Add("FormattedDate")
		dtInvoiceData.Columns.Add("AmountPaid")

		If ConsolidateInvoiceData = True Then
			Dim nInvoiceData As DataTable
			nInvoiceData = dtInvoiceData.Clone()

			' Consolidation gives one row per invoice Id and tax code. An invoice with lines of
			' 100 and 50 under one code and 20 under another yields two rows, with RawAmount 150
			' and 20.
			For Each row1 In dtInvoiceData.AsEnumerable.GroupBy(Function(dr) dr.NzStr("Tax Code"))
				For Each row2 In row1.GroupBy(Function(dr) dr.NzInt("Id"))
					Dim dr As DataRow
					dr = nInvoiceData.NewRow()
					dr = row2.First ' so we first add the matching fields in Invoice.vw_InvoiceData
					' The first source row of the group is edited in place, and ImportRow then
					' copies it, with these edits, into nInvoiceData.
					dr("Account No") = Registry.AppReg(_sysArgs).MyobARAccountNo
					dr("Description") = Registry.AppReg(_sysArgs).MyobARAccountName
					dr("ProductCode") = Registry.AppReg(_sysArgs).MyobARInvoiceProductCode
					dr("RawAmount") = row2.Sum(Function(dr2) dr2.NzDec("RawAmount"))
					dr("RawTaxAmount") = row2.Sum(Function(dr2) dr2.NzDec("RawTaxAmount"))

					nInvoiceData.ImportRow(dr)

				Next
			Next

			dtInvoiceData = nInvoiceData

		End If

		For Each dr As DataRow In dtInvoiceData.Rows
			' "$#,#.00" adds thousands separators, so 1234.5 becomes "$1,234.50".
			dr("TaxAmount") = Format(dr.NzDec("RawTaxAmount"), "$#,#.00")
			dr("Amount") = Format(dr.NzDec("RawAmount"), "$#,#.00")

			dr("Quantity") = Format(dr.NzDec("RawQuantity"), "#,#.00")
			dr("UnitPrice") = Format(dr.NzDec("RawUnitPrice"), "$#,#.00")
			dr("JournalMemo") = $"Sale; {dr.NzStr("RawJournalMemo")}"
			dr("FormattedDate") = Format(dr.NzDate("Date"), "dd/MM/yyyy")
			' AmountPaid repeats the formatted Amount only when AccountPaid is true; otherwise it
			' is "$0.00".
			dr("AmountPaid") = If(CBool(dr("AccountPaid")), dr("Amount"), "$0.00")
		Next

		' Quantity and UnitPrice are kept only for unconsolidated output, which is why the header
		' row sets them through SetColumnValue.
		If ConsolidateInvoiceData = True Then
			dtInvoiceData.Columns.Remove("Quantity")
			dtInvoiceData.Columns.Remove("UnitPrice")

		End If

		' Raw and helper columns are removed only after formatting, because the loop above reads
		' them.
		dtInvoiceData.Columns.Remove("RawTaxAmount")
		dtInvoiceData.Columns.Remove("RawAmount")
		dtInvoiceData.Columns.Remove("RawJournalMemo")
		dtInvoiceData.Columns.Remove("RawQuantity")
		dtInvoiceData.Columns.Remove("RawUnitPrice")
		dtInvoiceData.Columns.Remove("SourceFacilityId")
		dtInvoiceData.Columns.Remove("Date")
		dtInvoiceData.Columns.Remove("AccountPaid")


		' Unlike AddEmptyRows, no sort is applied first, so separators follow the row order as
		' returned by the view or as built by consolidation.
		Dim _emptyRowIndexes As New List(Of Integer)

		Dim lastInvoiceNo As String = ""
		Dim rowIndex = 0
		For Each row As DataRow In dtInvoiceData.Rows
			If lastInvoiceNo <> "" Then
				If lastInvoiceNo <> CStr(row("Invoice No")) Then
					_emptyRowIndexes.Add(rowIndex)
				End If
			End If

			lastInvoiceNo = CStr(row("Invoice No"))
			rowIndex += 1
		Next

		Dim AddedRows As Integer = 0
		' Each separator blanks the named columns, and its index is offset by AddedRows for
		' earlier inserts.
		For Each idx In _emptyRowIndexes

			Dim newRow = dtInvoiceData.NewRow

			newRow("Account Name") = ""
			newRow("Account No") = ""
			newRow("Account Number") = ""
			newRow("Amount") = ""
			newRow("Customer PO") = ""
			newRow("Description") = ""
			newRow("Inclusive") = ""
			newRow("Invoice No") = ""
			newRow("Job Number") = ""
			newRow("JournalMemo") = ""
			newRow("Name on Card") = ""
			newRow("TaxAmount") = ""
			newRow("Tax Code") = ""
			newRow("Terms Payment is due") = ""
			newRow("FormattedDate") = ""
			newRow("AmountPaid") = ""

			dtInvoiceData.Rows.InsertAt(newRow, idx + AddedRows)

			AddedRows += 1
		Next

		' The header is a data row holding field names. It is inserted after the separators, so
		' their computed indexes are not shifted by it.
		Dim firstRow = dtInvoiceData.NewRow

		firstRow("Account Name") = "AccountName"
		firstRow("Account No") = "AccountNo"
		firstRow("Account Number") = "AccountNumber"
		firstRow("Amount") = "Amount"
		firstRow("Customer PO") = "CustomerPo"
		firstRow("Description") = "Description"
		firstRow("Inclusive") = "Inclusive"
		firstRow("Invoice No") = "InvoiceNo"
		firstRow("Job Number") = "JobNumber"
		firstRow("JournalMemo") = "JournalMemo"
		firstRow("Name on Card") = "NameOnCard"
		firstRow("TaxAmount") = "TaxAmount"
		firstRow("Tax Code") = "TaxCode"
		firstRow("Terms Payment is due") = "PaymentTermsIsDue"
		firstRow("ProductCode") = "ProductCode"
		SetColumnValue(firstRow, "UnitPrice", "UnitPrice")
		SetColumnValue(firstRow, "Quantity", "Quantity")
		firstRow("FormattedDate") = "Date"
		firstRow("AmountPaid") = "AmountPaid"

		dtInvoiceData.Rows.InsertAt(firstRow, 0)

		Return dtInvoiceData

	End Function

	''' <summary>
	''' Writes only when the column exists, so the header code runs whether or not Quantity and
	''' UnitPrice were removed.
	''' </summary>
	Private Sub SetColumnValue(row As DataRow, fieldName As String, value As Object)

		If row.Table.Columns.Contains(fieldName) Then
			row(fieldName) = value
		End If

	End Sub

	''' <summary>
	''' Same shaping as FetchData for credit rows, with a "Credit; " memo prefix and no AmountPaid
	''' column. FormattedDate is added after consolidation here, so it is added to whichever table
	''' is kept.
	''' </summary>
	Public Function FetchCreditData(exportData As DataTable) As DataTable

		Dim ids As List(Of Integer) = (From dr In exportData.AsEnumerable Select dr.NzInt("Id")).ToList

		Dim args As New vw_MYOBAccountRightExportCredits.FilterArguments
		args.AddParameter("vw_MYOBAccountRightExportCredits", "Id", DbType.Int32, ids, "IN")

		Dim dtInvoiceData As DataTable = New vw_MYOBAccountRightExportCredits(_sysArgs, Nothing).ListAsDataTable(args)

		If ConsolidateInvoiceData = True Then
			Dim nInvoiceData As DataTable
			nInvoiceData = dtInvoiceData.Clone()

			For Each row1 In dtInvoiceData.AsEnumerable.GroupBy(Function(dr) dr.NzStr("Tax Code"))
				For Each row2 In row1.GroupBy(Function(dr) dr.NzInt("Id"))
					Dim dr As DataRow
					dr = nInvoiceData.NewRow()
					dr = row2.First ' so we first add the matching fields in Invoice.vw_InvoiceData
					dr("Account No") = Registry.AppReg(_sysArgs).MyobARAccountNo
					dr("Description") = Registry.AppReg(_sysArgs).MyobARAccountName
					dr("ProductCode") = Registry.AppReg(_sysArgs).MyobARInvoiceProductCode
					dr("RawAmount") = row2.Sum(Function(dr2) dr2.NzDec("RawAmount"))
					dr("RawTaxAmount") = row2.Sum(Function(dr2) dr2.NzDec("RawTaxAmount"))

					nInvoiceData.ImportRow(dr)

				Next
			Next

			dtInvoiceData = nInvoiceData
		End If

		dtInvoiceData.Columns.Add("FormattedDate")

		For Each dr As DataRow In dtInvoiceData.Rows

			dr("TaxAmount") = Format(dr.NzDec("RawTaxAmount"), "$#,#.00")
			dr("Amount") = Format(dr.NzDec("RawAmount"), "$#,#.00")
			dr("Quantity") = Format(dr.NzDec("RawQuantity"), "#,#.00")
			dr("UnitPrice") = Format(dr.NzDec("RawUnitPrice"), "$#,#.00")


			' The memo becomes "Credit; " followed by RawJournalMemo, which is removed below once
			' copied.
			dr("JournalMemo") = $"Credit; {dr.NzStr("RawJournalMemo")}"
			dr("FormattedDate") = Format(dr.NzDate("Date"), "dd/MM/yyyy")
		Next

		If ConsolidateInvoiceData = True Then
			dtInvoiceData.Columns.Remove("Quantity")
			dtInvoiceData.Columns.Remove("UnitPrice")

		End If

		dtInvoiceData.Columns.Remove("RawTaxAmount")
		dtInvoiceData.Columns.Remove("RawAmount")
		dtInvoiceData.Columns.Remove("RawJournalMemo")
		dtInvoiceData.Columns.Remove("RawQuantity")
		dtInvoiceData.Columns.Remove("RawUnitPrice")
		dtInvoiceData.Columns.Remove("SourceFacilityId")
		' Date is removed only after FormattedDate has been filled from it.
		dtInvoiceData.Columns.Remove("Date")

		Dim _emptyRowIndexes As New List(Of Integer)

		Dim lastInvoiceNo As String = ""
		Dim rowIndex = 0
		For Each row As DataRow In dtInvoiceData.Rows
			If lastInvoiceNo <> "" Then
				If lastInvoiceNo <> CStr(row("Invoice No")) Then
					_emptyRowIndexes.Add(rowIndex)
				End If
			End If

			lastInvoiceNo = CStr(row("Invoice No"))
			rowIndex += 1
		Next

		Dim AddedRows As Integer = 0
		For Each idx In _emptyRowIndexes

			Dim newRow = dtInvoiceData.NewRow

			newRow("Account Name") = ""
			newRow("Account No") = ""
			newRow("Account Number") = ""
			newRow("Amount") = ""
			newRow("Customer PO") = ""
			newRow("Description") = ""
			newRow("Inclusive") = ""
			newRow("Invoice No") = ""
			newRow("Job Number") = ""
			newRow("JournalMemo") = ""
			newRow("Name on Card") = ""
			newRow("TaxAmount") = ""
			newRow("Tax Code") = ""
			newRow("Terms Payment is due") = ""
			newRow("FormattedDate") = ""

			dtInvoiceData.Rows.InsertAt(newRow, idx + AddedRows)

			AddedRows += 1
		Next

		Dim firstRow = dtInvoiceData.NewRow

		firstRow("Account Name") = "AccountName"
		firstRow("Account No") = "AccountNo"
		firstRow("Account Number") = "AccountNumber"
		firstRow("Amount") = "Amount"
		firstRow("Customer PO") = "CustomerPo"
		firstRow("Description") = "Description"
		firstRow("Inclusive") = "Inclusive"
		firstRow("Invoice No") = "InvoiceNo"
		firstRow("Job Number") = "JobNumber"
		firstRow("JournalMemo") = "JournalMemo"
		firstRow("Name on Card") = "NameOnCard"
		firstRow("TaxAmount") = "TaxAmount"
		firstRow("Tax Code") = "TaxCode"
		firstRow("Terms Payment is due") = "PaymentTermsIsDue"
		firstRow("ProductCode") = "ProductCode"
		SetColumnValue(firstRow, "UnitPrice", "UnitPrice")
		SetColumnValue(firstRow, "Quantity", "Quantity")
		firstRow("FormattedDate") = "Date"

		dtInvoiceData.Rows.InsertAt(firstRow, 0)

		Return dtInvoiceData


	End Function

	''' <summary>
	''' Same shaping as FetchCreditData for debit rows, differing only in its view and the "Debit; "
	''' memo prefix.
	''' </summary>
	Public Function FetchDebitData(exportData As DataTable) As DataTable

		Dim ids As List(Of Integer) = (From dr In exportData.AsEnumerable Select dr.NzInt("Id")).ToList

		Dim args As New vw_MYOBAccountRightExportDebits.FilterArguments
		args.AddParameter("vw_MYOBAccountRightExportDebits", "Id", DbType.Int32, ids, "IN")

		Dim dtInvoiceData As DataTable = New vw_MYOBAccountRightExportDebits(_sysArgs, Nothing).ListAsDataTable(args)

		If ConsolidateInvoiceData = True Then
			Dim nInvoiceData As DataTable
			nInvoiceData = dtInvoiceData.Clone()

			For Each row1 In dtInvoiceData.AsEnumerable.GroupBy(Function(dr) dr.NzStr("Tax Code"))
				For Each row2 In row1.GroupBy(Function(dr) dr.NzInt("Id"))
					Dim dr As DataRow
					dr = nInvoiceData.NewRow()
					dr = row2.First ' so we first add the matching fields in Invoice.vw_InvoiceData
					dr("Account No") = Registry.AppReg(_sysArgs).MyobARAccountNo
					dr("Description") = Registry.AppReg(_sysArgs).MyobARAccountName
					dr("ProductCode") = Registry.AppReg(_sysArgs).MyobARInvoiceProductCode
					dr("RawAmount") = row2.Sum(Function(dr2) dr2.NzDec("RawAmount"))
					dr("RawTaxAmount") = row2.Sum(Function(dr2) dr2.NzDec("RawTaxAmount"))

					nInvoiceData.ImportRow(dr)

				Next
			Next

			dtInvoiceData = nInvoiceData
		End If

		dtInvoiceData.Columns.Add("FormattedDate")

		For Each dr As DataRow In dtInvoiceData.Rows

			dr("TaxAmount") = Format(dr.NzDec("RawTaxAmount"), "$#,#.00")
			dr("Amount") = Format(dr.NzDec("RawAmount"), "$#,#.00")
			dr("Quantity") = Format(dr.NzDec("RawQuantity"), "#,#.00")
			dr("UnitPrice") = Format(dr.NzDec("RawUnitPrice"), "$#,#.00")


			' The memo becomes "Debit; " followed by RawJournalMemo.
			dr("JournalMemo") = $"Debit; {dr.NzStr("RawJournalMemo")}"
			dr("FormattedDate") = Format(dr.NzDate("Date"), "dd/MM/yyyy")
		Next

		If ConsolidateInvoiceData = True Then
			dtInvoiceData.Columns.Remove("Quantity")
			dtInvoiceData.Columns.Remove("UnitPrice")

		End If

		dtInvoiceData.Columns.Remove("RawTaxAmount")
		dtInvoiceData.Columns.Remove("RawAmount")
		dtInvoiceData.Columns.Remove("RawJournalMemo")
		dtInvoiceData.Columns.Remove("RawQuantity")
		dtInvoiceData.Columns.Remove("RawUnitPrice")
		dtInvoiceData.Columns.Remove("SourceFacilityId")
		dtInvoiceData.Columns.Remove("Date")

		Dim _emptyRowIndexes As New List(Of Integer)

		Dim lastInvoiceNo As String = ""
		Dim rowIndex = 0
		For Each row As DataRow In dtInvoiceData.Rows
			If lastInvoiceNo <> "" Then
				If lastInvoiceNo <> CStr(row("Invoice No")) Then
					_emptyRowIndexes.Add(rowIndex)
				End If
			End If

			lastInvoiceNo = CStr(row("Invoice No"))
			rowIndex += 1
		Next

		Dim AddedRows As Integer = 0
		For Each idx In _emptyRowIndexes

			Dim newRow = dtInvoiceData.NewRow

			newRow("Account Name") = ""
			newRow("Account No") = ""
			newRow("Account Number") = ""
			newRow("Amount") = ""
			newRow("Customer PO") = ""
			newRow("Description") = ""
			newRow("Inclusive") = ""
			newRow("Invoice No") = ""
			newRow("Job Number") = ""
			newRow("JournalMemo") = ""
			newRow("Name on Card") = ""
			newRow("TaxAmount") = ""
			newRow("Tax Code") = ""
			newRow("Terms Payment is due") = ""
			newRow("FormattedDate") = ""

			dtInvoiceData.Rows.InsertAt(newRow, idx + AddedRows)

			AddedRows += 1
		Next

		Dim firstRow = dtInvoiceData.NewRow

		firstRow("Account Name") = "AccountName"
		firstRow("Account No") = "AccountNo"
		firstRow("Account Number") = "AccountNumber"
		firstRow("Amount") = "Amount"
		firstRow("Customer PO") = "CustomerPo"
		firstRow("Description") = "Description"
		firstRow("Inclusive") = "Inclusive"
		firstRow("Invoice No") = "InvoiceNo"
		firstRow("Job Number") = "JobNumber"
		firstRow("JournalMemo") = "JournalMemo"
		firstRow("Name on Card") = "NameOnCard"
		firstRow("TaxAmount") = "TaxAmount"
		firstRow("Tax Code") = "TaxCode"
		firstRow("Terms Payment is due") = "PaymentTermsIsDue"
		firstRow("ProductCode") = "ProductCode"
		SetColumnValue(firstRow, "UnitPrice", "UnitPrice")
		SetColumnValue(firstRow, "Quantity", "Quantity")
		firstRow("FormattedDate") = "Date"

		' Inserted last so the separator indexes computed above stay valid.
		dtInvoiceData.Rows.InsertAt(firstRow, 0)

		Return dtInvoiceData


	End Function

End Class
