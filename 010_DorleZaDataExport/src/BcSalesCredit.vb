' Exports sales credit notes as Sales Document transactions, with one post per credit note.
' FetchExportData first caches the priced line details for every credit id in the base class's
' invoice data, then returns one header row per credit. ExportCreditData groups those headers by
' Id, and CreditPayloadLines picks each credit's lines out of the cache, so the fetch must run
' before any lines are built. Each credit note is serialized to JSON, embedded as an escaped
' string inside a wrapper object and posted; a successful post is followed by marking the
' CreditNote record exported. Failures are gathered and returned as one FatalError result.
Imports Newtonsoft.Json
Imports DorleZa.BusinessObjects
Imports Torvovia.Core

Public Class BcSalesCredit
	Inherits BcExportBase

	''' <summary>
	''' Line details for every credit in this export. FetchExportData fills this field and
	''' CreditPayloadLines reads it, so it stays Nothing until FetchExportData has run.
	''' </summary>
	Private _creditLineDetails As DataTable

	Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, invoiceData As DataTable, token As String, apiUrl As String, companyName As String)

		MyBase.New(sysArgs, invoiceData, token, apiUrl, companyName)

		Dim appReg As RegistryWrappers.AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs)

		' Override the Sales Credit Fields for this Export
		_glCode = appReg.BcSalesCreditGlCode
		' Every line built by CreditPayloadLines takes _glCode as its account number.
		_glDescription = appReg.BcSalesCreditGlDescription

		appReg = Nothing

	End Sub

	Public Function ExportCreditData() As Torvovia.Interfaces.IMethodResult

		Dim creditData As DataTable = FetchExportData()
		Dim exportFailures As New List(Of String)

		' The header query groups on every selected column, so a credit normally yields one row.
		' If its header values differ across lines, it yields several rows and only the first is
		' used.
		For Each creditGroup In creditData.AsEnumerable().GroupBy(Function(x) (x("Id").ToString))

			Dim credit As DataTable = creditGroup.CopyToDataTable()

			'CreditNoteHeader
			Dim creditNote As InvoicePayload = New InvoicePayload With
					{
					.numberSeries = "S-CR-RFP",
					.documentType = "Credit Memo",
					.documentNumber = credit(0)("InvoiceNumber").ToString(),
					.sellToCustomerNumber = credit(0)("Code").ToString()
					}

			creditNote.orderDate = CDate(credit(0)("OrderDate")).ToString("yyyy-MM-dd")
			creditNote.documentDate = CDate(credit(0)("InvoiceDate")).ToString("yyyy-MM-dd")
			creditNote.postingDate = CDate(credit(0)("InvoiceDate")).ToString("yyyy-MM-dd")
			creditNote.externalDocumentNumber = credit(0)("InvoiceNumber").ToString()
			creditNote.salesPersonCode = credit(0)("TraderCode").ToString()
			creditNote.currencyCode = PayloadCurrencyCode(credit(0)("CurrencyCode").ToString())
			' A ReturnFacilityCode of N/A is sent as an empty location code.
			creditNote.locationCode = If(credit(0)("ReturnFacilityCode").ToString() = "N/A", "", credit(0)("ReturnFacilityCode").ToString())
			creditNote.billToCustomerNumber = credit(0)("CustomerEntityCode").ToString()
			' The header carries an empty dimension list; dimensions are set on each line instead.
			creditNote.dimensions = New List(Of Dimension)
			creditNote.salesLines = CreditPayloadLines(credit)

			' JsonConvert.ToString turns the credit note JSON into a quoted, escaped string
			' literal, so {"a":1} becomes "{\"a\":1}".
			Dim jsonOut1 = JsonConvert.ToString(JsonConvert.SerializeObject(creditNote))
			Dim invoiceJson As New BcSalesInvoiceJson With
					{
					.type = "Sales Document",
					.payload = _payloadReplacePlaceholder,
					.reference = Date.Now.ToString("yyyy MM dd HH:mm:ss")
					}

			' The wrapper is serialized with a placeholder payload, and the placeholder is then
			' replaced by the escaped literal without its outer quotes. The placeholder's own
			' quotes stay in place, so payload becomes a JSON string holding the credit note. This
			' relies on the placeholder text appearing nowhere else in the wrapper output.
			Dim jsonOut As String = JsonConvert.SerializeObject(invoiceJson, Formatting.Indented).Replace(_payloadReplacePlaceholder, jsonOut1.Substring(1, jsonOut1.Length - 2))
			Dim postResult As Torvovia.Interfaces.IMethodResult = Post(jsonOut, "integrationTransactions", "")

			If postResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
				exportFailures.Add(String.Format("{0} - {1}", creditNote.documentNumber, postResult.ErrorMessage))
			Else
				' Id arrives as Object and is converted to Integer at the call.
				Dim markResult As Torvovia.Interfaces.IMethodResult = SetSalesCreditExported(credit(0)("Id"))
				If markResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
					exportFailures.Add(String.Format("{0} - {1}", creditNote.documentNumber, markResult.ErrorMessage))
				End If
			End If

			postResult = Nothing

		Next

		If exportFailures.Any Then

			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FatalError, String.Join(vbCrLf, exportFailures))

		Else

			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

		End If

	End Function

	''' <summary>
	''' Opens the credit note, stamps Exported and the current time, and saves it; if opening fails,
	''' that result is returned and nothing is saved.
	''' </summary>
	Private Function SetSalesCreditExported(creditNoteId As Integer) As Torvovia.Interfaces.IMethodResult

		Dim credit As New BusinessObjects.CreditNote(_sysArgs)
		Dim methResult = credit.OpenRecord(creditNoteId)

		If methResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return methResult

		credit.Exported = True
		credit.ExportedDateTime = Now
		methResult = credit.SaveRecord()

		Return methResult

	End Function

	Private Function FetchExportData() As DataTable

		' The ids are made distinct so that a credit appearing on several input rows is queried
		' only once.
		Dim creditIds As List(Of Integer) = (From row In _invoiceData Select CInt(row("Id"))).Distinct.ToList
		' This must run first, because CreditPayloadLines reads _creditLineDetails for every
		' credit.
		_creditLineDetails = LoadCreditLineDetails(creditIds)

		'##########################################################################################'
		'CreditNoteHeader
		'##########################################################################################'
		Dim creditHeaderSql As String = String.Empty
		Dim creditWhereClause As String = String.Empty
		Dim creditGroupByClause As String = String.Empty

		Dim creditHeading As New DataTable
		Dim creditFilterParameters As New List(Of Torvovia.Interfaces.IFilterParameter)

		creditFilterParameters.Add(New Torvovia.Core.FilterParameter("Id", DbType.Int32, creditIds))

		'added this filter so that the select distinct will not produce duplit line with unitprice 0
		creditFilterParameters.Add(New Torvovia.Core.FilterParameter("UnitPrice", DbType.Decimal, 0, ">"))

		Dim filters As New Torvovia.Core.FilterArguments(creditFilterParameters)
		creditWhereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filters)
		creditHeaderSql = "SELECT Id, InvoiceNumber, Code, InvoiceDate, InvoiceNumber, TraderCode, CurrencyCode, ReturnFacilityCode, CustomerEntityCode, OrderDate FROM vw_InvoiceLinesCredits"
		' Grouping on all selected columns collapses the view's per-line rows into one header row
		' per credit. A credit with no line priced above zero returns no header row, so it is
		' never posted or flagged.
		creditGroupByClause = " GROUP BY Id, InvoiceNumber, Code, InvoiceDate, InvoiceNumber, TraderCode, CurrencyCode, ReturnFacilityCode, CustomerEntityCode, OrderDate"

		Return ExecuteQuery(creditHeaderSql, creditWhereClause, filters, creditGroupByClause)

	End Function

	Private Function CreditPayloadLines(credit As DataTable) As List(Of InvoicePayloadLine)

		Dim payloadLines As New List(Of InvoicePayloadLine)
		' Lines are matched by CreditNoteID against the Id of the group's first row.
		Dim creditLineDetails As EnumerableRowCollection(Of DataRow) = From row In _creditLineDetails Where CInt(row("CreditNoteID")) = CInt(credit.Rows(0)("Id"))

		Dim lineCount As Integer = 1
		For Each line As DataRow In creditLineDetails

			' The description joins product code and product description, so codes ABC and Apples
			' give ABC - Apples.
			Dim creditNoteLine As New InvoicePayloadLine With {
					.lineNumber = String.Format("{0}0000", lineCount.ToString),
					.type = "G/L Account",
					.number = _glCode,
					.description = String.Format("{0} - {1}", line.NzStr("ProductCode"), line.NzStr("ProductDescription")),
					.unitPrice = CDec(line("PricePerUnit")),
					.quantity = CDec(line("Quantity")),
					.unitOfMeasureCode = line.NzStr("UnitOfMeasureCode"),
					.dimensions = PayloadLineDimensions(line)
					}

			' Zero-price lines are skipped without advancing lineCount, so the line numbers have
			' no gaps.
			If creditNoteLine.unitPrice <> 0 Then
				payloadLines.Add(creditNoteLine)
				lineCount += 1
			End If

		Next

		Return payloadLines

	End Function

	Private Function LoadCreditLineDetails(creditIds As List(Of Integer)) As DataTable

		Dim creditDetailsSql As String
		Dim whereClause As String
		Dim creditData As New DataTable
		Dim creditFilterParameters As New List(Of Torvovia.Interfaces.IFilterParameter)

		' Both filters are qualified with the view name. Unlike the header query there is no GROUP
		' BY, so each priced line row comes back.
		creditFilterParameters.Add(New Torvovia.Core.FilterParameter("vw_BcCreditLineDimension", "CreditNoteID", DbType.Int32, creditIds.ToList))

		'added this filter so that the select distinct will not produce duplit line with unitprice 0
		creditFilterParameters.Add(New Torvovia.Core.FilterParameter("vw_BcCreditLineDimension", "PricePerUnit", DbType.Decimal, 0, ">"))

		Dim filters As New Torvovia.Core.FilterArguments(creditFilterParameters)
		whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filters)
		creditDetailsSql = "SELECT CreditNoteID, LineNumber, SubVarietyCode, AccountingBranchCode, SupplierModuleCode, ProductCode, ProductDescription, Quantity, PricePerUnit, UnitOfMeasureCode FROM vw_BcCreditLineDimension"

		Return ExecuteQuery(creditDetailsSql, whereClause, filters, "")

	End Function

End Class
