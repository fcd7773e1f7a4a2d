' Exports the selected invoices and purchase orders to CSV files in a registry-configured folder.
' Export receives a table of rows carrying TypeId and Id, sorts the ids into sales, credit and
' debit invoices, and runs one SQL query per id. FillInColumns then reshapes each query result
' into the final column layout: tax code, description, formatted dates and two-decimal amounts.
' Rows from all three invoice kinds are merged into one table and written as a single AR file,
' with a caption header row, through CsvFileWriter. Purchase orders and packaging purchase orders
' are written by inherited methods. Export sets _exportData and _exportFolder before any helper
' reads them, and it reports failures as an error result instead of throwing.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers

Public Class XeroSelretorExport
  Inherits BaseAccountingExport

  ''' <summary>
  ''' Passed to every registry read, GST rate lookup and database command in this class.
  ''' </summary>
  Private _sysArgs As ISystemArguments
  ''' <summary>
  ''' Target folder for the AR invoice file and both purchase order exports; Export replaces the
  ''' constructor's value before any file is written.
  ''' </summary>
  Private _exportFolder As String
  ''' <summary>
  ''' Selection table set by Export and read only by the three type-filtering wrappers, so those
  ''' wrappers must run after Export assigns it.
  ''' </summary>
  Private _exportData As DataTable

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
    _sysArgs = sysArgs
    ' The registry wrapper is used only to read the folder and is dropped straight afterwards.
    Dim appReg As AppRegistryWraper = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs)
    _exportFolder = appReg.PackrunInvoiceExportFolder
    appReg = Nothing
  End Sub

  Public Overrides Function Export(ByVal exportData As DataTable) As IMethodResult
    DataSource = exportData

    Dim exceptionOccurred As Boolean
    ' Collects one line per failed step under a fixed heading; it is thrown, and so reported, only
    ' when exceptionOccurred has been set.
    Dim errorMessage As String = $"Export completed with errors:{vbCrLf}{vbCrLf}"

    ' Export writes to InvoiceExportFolder, not the folder read in the constructor, and the new
    ' value is kept on the instance for CreateCsv and the purchase order writers.
    _exportFolder = Registry.AppReg(_sysArgs).InvoiceExportFolder
    _exportData = exportData

    Dim arFileName As String = $"AR{Now:yyyyddMMhhmmss}"
    Dim apFileName As String = $"AP{Now:yyyyddMMhhmmss}"

    ' Shared accumulator that the sales, credit and debit wrappers each merge into, so the AR file
    ' holds sales rows first, then credits, then debits.
    Dim arDataTable As New DataTable

    ' Any exception raised inside, including an empty-data error from an invoice query or a
    ' CsvFileWriter failure, skips every later step and becomes an ErrorOccured result carrying
    ' that exception's message.
    Try
      'Create the combined invoice csv
      Dim saleInvoiceResult = ExportSalesInvoices(arDataTable)
      ' A wrapper returns only Successful when it returns at all, because an empty-data failure
      ' reaches the Catch below as an exception.
      If saleInvoiceResult.Result <> IMethodResult.MethodResultStatus.Successful Then
        exceptionOccurred = True
        errorMessage &= $"{saleInvoiceResult.ErrorMessage}{vbCrLf}"
      End If
      saleInvoiceResult = Nothing

      Dim creditInvoiceResult = ExportCreditInvoices(arDataTable)
      If creditInvoiceResult.Result <> IMethodResult.MethodResultStatus.Successful Then
        exceptionOccurred = True
        errorMessage &= $"{creditInvoiceResult.ErrorMessage}{vbCrLf}"
      End If
      creditInvoiceResult = Nothing

      Dim debitInvoiceResult = ExportDebitInvoices(arDataTable)
      If debitInvoiceResult.Result <> IMethodResult.MethodResultStatus.Successful Then
        exceptionOccurred = True
        errorMessage &= $"{debitInvoiceResult.ErrorMessage}{vbCrLf}"
      End If
      debitInvoiceResult = Nothing

      ' No AR file is created when none of the three invoice kinds produced rows; the timestamped
      ' name is read at this moment, after all queries have run.
      If arDataTable.Rows.Count > 0 Then CreateCsv(arDataTable, $"{SaleInvoiceFileName}.csv")

      'create the purchase order csv
      Dim purchaseOrderResult = ExportPurchaseOrdersToFile(PurchaseOrderFileName, _exportFolder)
      If Not purchaseOrderResult.IsSuccessful Then
        exceptionOccurred = True
        errorMessage &= $"{purchaseOrderResult.ErrorMessage}{vbCrLf}"
      End If

      Dim packagingPurchaseOrderResult = ExportPackagingPurchaseOrdersToFile(PackagingPurchaseOrderFileName, _exportFolder)
      If Not packagingPurchaseOrderResult.IsSuccessful Then
        exceptionOccurred = True
        errorMessage &= $"{packagingPurchaseOrderResult.ErrorMessage}{vbCrLf}"
      End If

      ' Turns the collected failures into one exception so the Catch builds the error result from
      ' the combined message.
      If exceptionOccurred Then Throw New Exception(errorMessage)

      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.ErrorOccured, ex.Message)
    End Try
  End Function

  Private Function ExportSalesInvoices(ByRef dt As DataTable) As IMethodResult
    ' Distinct means an invoice selected more than once is queried and exported once; when no
    ' sales rows are selected, nothing is merged and the method still reports success.
    Dim invoiceIds = (From row In _exportData Where row.NzInt("TypeId") = BusinessObjects.Util.InvoiceType.SalesInvoice Select row.NzInt("Id")).Distinct
    If invoiceIds.Count > 0 Then
      dt.Merge(ExportSalesInvoices(invoiceIds.ToList))
    End If
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

  Private Function ExportCreditInvoices(ByRef dt As DataTable) As IMethodResult
    Dim invoiceIds = (From row In _exportData Where row.NzInt("TypeId") = BusinessObjects.Util.InvoiceType.CreditInvoice Select row.NzInt("Id")).Distinct
    If invoiceIds.Count > 0 Then
      dt.Merge(ExportCreditInvoices(invoiceIds.ToList))
    End If
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

  Private Function ExportDebitInvoices(ByRef dt As DataTable) As IMethodResult
    Dim invoiceIds = (From row In _exportData Where row.NzInt("TypeId") = BusinessObjects.Util.InvoiceType.DebitInvoice Select row.NzInt("Id")).Distinct
    If invoiceIds.Count > 0 Then
      dt.Merge(ExportDebitInvoices(invoiceIds.ToList))
    End If
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
  End Function

  ''' <summary>
  ''' Writes a detail table preceded by a one-row header table of column captions, both packed into
  ''' a DataSet under the table names CsvFileWriter expects.
  ''' </summary>
  Private Sub CreateCsv(ByVal dt As DataTable, ByVal fileName As String)
    Dim ds As New DataSet
    Dim result As IMethodResult

    Dim headerTable As DataTable = CreateHeaderTable(dt)
    headerTable.TableName = CsvFileWriter.HeaderTableName
    ' Renaming the detail table changes the caller's table object as well, because the same
    ' instance is added to the DataSet.
    dt.TableName = CsvFileWriter.DetailTableName

    ds.Tables.Add(headerTable)
    ds.Tables.Add(dt)

    result = (New CsvFileWriter(ds, _exportFolder, fileName)).CreateCsvFile()
    ' A writer failure is raised as an exception so Export's Catch reports it.
    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)
  End Sub

  ''' <summary>
  ''' Each invoice adds its product lines and its charged sundry costs; for example, two selected
  ''' invoices give up to four merged result sets in one table.
  ''' </summary>
  Private Function ExportSalesInvoices(ByVal invoiceIds As List(Of Integer)) As DataTable
    Dim dt As New DataTable
    For Each invoiceId As Integer In invoiceIds
      dt.Merge(GetSalesInvoiceData(invoiceId))
      dt.Merge(GetOperationalCostsInvoiceData(invoiceId))
    Next
    ' Fails only when every selected invoice returned no rows, for example when the inner joins on
    ' product, despatch and order find no match.
    If dt.Rows.Count = 0 Then
      Throw New Exception("Error exporting sales invoices - no data returned. Please ensure the unit price is set for the selected invoices.")
    End If
    Return dt
  End Function

  ''' <summary>
  ''' Credit notes have no sundry cost query, so each id contributes only its grouped credit lines.
  ''' </summary>
  Private Function ExportCreditInvoices(ByVal creditIds As List(Of Integer)) As DataTable
    Dim dt As New DataTable
    For Each invoiceId As Integer In creditIds
      dt.Merge(GetCreditInvoiceData(invoiceId))
    Next
    If dt.Rows.Count = 0 Then
      Throw New Exception("Error exporting credit invoices - no data returned. Please ensure the credit rate is set for the selected credits.")
    End If
    Return dt
  End Function

  ''' <summary>
  ''' Mirrors the credit export for debit notes, and an empty combined result is likewise an error.
  ''' </summary>
  Private Function ExportDebitInvoices(ByVal debitIds As List(Of Integer)) As DataTable
    Dim dt As New DataTable
    For Each invoiceId As Integer In debitIds
      dt.Merge(GetDebitInvoiceData(invoiceId))
    Next
    If dt.Rows.Count = 0 Then
      Throw New Exception("Error exporting debdit invoices - no data returned. Please ensure the debdit rate is set for the selected debdits.")
    End If
    Return dt
  End Function

  ''' <summary>
  ''' Builds a one-row table whose column names and single row are both the source column captions;
  ''' a DataColumn's caption falls back to its name, so the header repeats the SQL aliases.
  ''' </summary>
  Private Function CreateHeaderTable(ByVal dt As DataTable) As DataTable
    Dim headerTable As New DataTable
    For Each col As DataColumn In dt.Columns
      ' Every header column is typed as String, so the header row holds text whatever the detail
      ' column's type.
      headerTable.Columns.Add(col.Caption).DataType = GetType(String)
    Next
    Dim headerRow As DataRow = headerTable.NewRow
    For idx As Integer = 0 To dt.Columns.Count - 1
      headerRow.Item(idx) = dt.Columns.Item(idx).Caption
    Next
    headerTable.Rows.Add(headerRow)
    Return headerTable
  End Function

  ''' <summary>
  ''' Returns one row per account code and tax flag for the sundry costs charged to the customer on
  ''' the invoice's despatch, each row with Quantity 1 and the summed cost as its amount.
  ''' </summary>
  Private Function GetOperationalCostsInvoiceData(ByVal invoiceId As Integer) As DataTable
    Dim strSql As String = String.Empty
    Dim filters As New List(Of IFilterParameter)
    ' The filter's parameter name matches the SalesInvioceID column spelling used by the
    ' SalesInvoice table in these queries.
    filters.Add(New FilterParameter("SalesInvioceID", DbType.Int32, invoiceId))
    Dim whereClause As String = CreateWhereFromArrayList(filters)
    ' The due date adds the customer's payment-term days to the invoice date; because PaymentTerms
    ' is a LEFT OUTER JOIN, a customer without terms yields no due date. ChargeToCustomer is
    ' grouped and then filtered in HAVING, so non-charged costs are summed separately and dropped.
    ' The InvoiceType marker 'OperationalCost' is removed again in FillInColumns.
    strSql = "SELECT Customer.CustomerDescription AS ContactName, Entity.Email AS EmailAddress, EntityAddress.StreetNumber + ' ' + " & _
    "EntityAddress.StreetRoad AS POAddressLine1, EntityAddress.POBOX AS POAddressLine2, '' AS POAddressLine3, " & _
    "'' AS POAddressLine4, EntityAddress.CityTown AS POCity, '' AS POReg, EntityAddress.PostalCode AS POPostalCode, " & _
    "'' AS POCountry, REPLACE(Despatch.DespatchRef, '/', '') AS InvoiceNumber, [Order].PONumber AS Reference, '' AS InvoiceDate, " & _
    "'' AS DueDate, SalesInvoice.SalesInvoiceDate AS InvoiceDateUnmodified, DATEADD(day, PaymentTerms.NumberOfDays, " & _
    "SalesInvoice.SalesInvoiceDate) AS DueDateUnmodified, '' AS InventoryItemCode, '' AS Description, 1 AS Quantity, " & _
    "'' AS UnitAmount, SUM(DespatchSundryCost.Quantity * DespatchSundryCost.Amount) AS UnitAmountUnmodified, " & _
    "'' AS Discount, SundryCostType.AccountingCode AS AccountCode, " & _
    "CASE DespatchSundryCost.GstApplicable WHEN 0 THEN 'No Tax' ELSE '' END AS TaxType," & _
    " '' AS TrackingName1, '' AS TrackingOption1, " & _
    "'' AS TrackingName2, '' AS TrackingOption2, 'USD' AS Currency, " & _
    "'' AS BrandingTheme, 'OperationalCost' AS InvoiceType FROM Despatch INNER JOIN " & _
    "EntityAddress ON Despatch.EntityAddressID = EntityAddress.EntityAddressId INNER JOIN " & _
    "[Order] INNER JOIN Entity INNER JOIN Customer ON Entity.EntityId = Customer.EntityID ON " & _
    "[Order].CustomerID = Customer.CustomerID ON Despatch.OrderID = [Order].OrderID INNER JOIN " & _
    "DespatchSundryCost ON Despatch.DespatchID = DespatchSundryCost.DespatchID INNER JOIN " & _
    "SundryCostType ON DespatchSundryCost.SundryCostTypeId = SundryCostType.SundryCostTypeId " & _
    "INNER JOIN SalesInvoice ON Despatch.DespatchID = SalesInvoice.DespatchID " & _
    "LEFT OUTER JOIN PaymentTerms ON Customer.PaymentTermsId = PaymentTerms.PaymentTermsId " & whereClause & _
   "GROUP BY Customer.CustomerDescription, Entity.Email, EntityAddress.StreetNumber + ' ' + " & _
    "EntityAddress.StreetRoad, EntityAddress.POBOX, EntityAddress.CityTown, " & _
    "EntityAddress.PostalCode, " & _
    "CASE DespatchSundryCost.GstApplicable WHEN 0 THEN 'No Tax' ELSE '' END, " & _
    "REPLACE(Despatch.DespatchRef, '/', '') , [Order].PONumber, " & _
    "DATEADD(day, PaymentTerms.NumberOfDays, SalesInvoice.SalesInvoiceDate) , SundryCostType.AccountingCode, " & _
    "SalesInvoice.SalesInvoiceDate, DespatchSundryCost.ChargeToCustomer " & _
    "HAVING (DespatchSundryCost.ChargeToCustomer = 1)"

    Using cmd As Common.DbCommand = CreateCommand(_sysArgs, Nothing, filters, strSql, "", "")
      Dim dt As DataTable = ExecuteDataTable(_sysArgs, Nothing, cmd)
      dt = FillInColumns(dt)
      Return dt
    End Using
  End Function

  ''' <summary>
  ''' Returns credit note lines grouped per credit note, account branch code and GST flags, so one
  ''' credit note can yield several rows when its lines differ in product branch or GST setting.
  ''' </summary>
  Private Function GetCreditInvoiceData(ByVal invoiceId As Integer) As DataTable
    Dim strSql As String = String.Empty
    Dim filters As New List(Of IFilterParameter)
    filters.Add(New FilterParameter("CreditNote", "CreditNoteId", DbType.Int32, invoiceId))
    Dim whereClause As String = CreateWhereFromArrayList(filters)
    ' The summed amount is negated, so lines of 2 × 10 and 1 × 5 give -25, written later as
    ' "-25.00". Both the invoice date and the due date are the credit date.
    strSql = "SELECT Customer.CustomerDescription AS ContactName, Entity.Email AS EmailAddress, EntityAddress.StreetNumber + ' ' + " & _
  "EntityAddress.StreetRoad AS POAddressLine1, EntityAddress.POBOX AS POAddressLine2, '' AS POAddressLine3, " & _
  "'' AS POAddressLine4, EntityAddress.CityTown AS POCity, '' AS POReg, EntityAddress.PostalCode AS POPostalCode, " & _
  "'' AS POCountry, REPLACE(Despatch.DespatchRef, '/', '') AS InvoiceNumber, [Order].PONumber AS Reference, '' AS InvoiceDate, " & _
  "'' AS DueDate, CreditNote.CreditDate AS InvoiceDateUnmodified, CreditNote.CreditDate AS DueDateUnmodified, " & _
  "'' AS InventoryItemCode, '' AS Description, 1 AS Quantity, " & _
  "'' AS UnitAmount, SUM(CreditNoteLine.Quantity * CreditNoteLine.Rate) * -1 AS UnitAmountUnmodified, " & _
  "'' AS Discount, AccountingBranch.AccountingBranchCode AS AccountCode, " & _
  "CASE CreditNoteLine.GSTApplicable WHEN 0 THEN 'No Tax' ELSE '' END AS TaxType," & _
  " '' AS TrackingName1, '' AS TrackingOption1, " & _
  "'' AS TrackingName2, '' AS TrackingOption2, 'USD' AS Currency, " & _
  "'' AS BrandingTheme, 'Credit' AS InvoiceType, OrderLine.GSTApplicable AS OrderLineGST, " & _
  "Despatch.GSTApplicable AS DespatchGST FROM CreditNote INNER JOIN Despatch INNER JOIN " & _
  "EntityAddress ON Despatch.EntityAddressID = EntityAddress.EntityAddressId INNER JOIN " & _
  "[Order] INNER JOIN Entity INNER JOIN Customer ON Entity.EntityId = Customer.EntityID ON " & _
  "[Order].CustomerID = Customer.CustomerID ON Despatch.OrderID = [Order].OrderID ON " & _
  "CreditNote.OrderId = [Order].OrderID INNER JOIN CreditNoteLine ON CreditNote.CreditNoteID = " & _
  "CreditNoteLine.CreditNoteId INNER JOIN OrderLine ON CreditNoteLine.OrderLineId = OrderLine.OrderLineID " & _
  "INNER JOIN AccountingBranch INNER JOIN Product ON AccountingBranch.AccountingBranchId = " & _
  "Product.AccountingBranchId ON OrderLine.ProductID = Product.ProductId " & _
  "LEFT OUTER JOIN PaymentTerms ON Customer.PaymentTermsId = PaymentTerms.PaymentTermsId " & whereClause & _
 " GROUP BY Customer.CustomerDescription, Entity.Email, " & _
  "EntityAddress.StreetNumber + ' ' + EntityAddress.StreetRoad, EntityAddress.POBOX, " & _
  "EntityAddress.CityTown, EntityAddress.PostalCode, " & _
  "REPLACE(Despatch.DespatchRef, '/', '') , [Order].PONumber, " & _
  "DATEADD(day, PaymentTerms.NumberOfDays, CreditNote.CreditDate) , " & _
  "AccountingBranch.AccountingBranchCode, OrderLine.GSTApplicable, " & _
  "Despatch.GSTApplicable, CreditNote.CreditDate, CreditNoteLine.GSTApplicable, " & _
  "CreditNote.CreditNoteID"
    Using cmd As Common.DbCommand = CreateCommand(_sysArgs, Nothing, filters, strSql, "", "")
      Dim dt As DataTable = ExecuteDataTable(_sysArgs, Nothing, cmd)
      dt = FillInColumns(dt)
      Return dt
    End Using
  End Function

  ''' <summary>
  ''' Same shape as the credit query but over debit notes, with the summed amount kept positive; for
  ''' example, 3 × 4 gives 12, written as "12.00".
  ''' </summary>
  Private Function GetDebitInvoiceData(ByVal invoiceId As Integer) As DataTable
    Dim strSql As String = String.Empty
    Dim filters As New List(Of IFilterParameter)
    filters.Add(New FilterParameter("DebitNote", "DebitNoteId", DbType.Int32, invoiceId))
    Dim whereClause As String = CreateWhereFromArrayList(filters)
    ' The 'Debit' marker keeps these rows out of FillInColumns' GST-mode adjustment, so their tax
    ' type comes straight from each debit line's GSTApplicable flag.
    strSql = "SELECT Customer.CustomerDescription AS ContactName, Entity.Email AS EmailAddress, EntityAddress.StreetNumber + ' ' + " & _
"EntityAddress.StreetRoad AS POAddressLine1, EntityAddress.POBOX AS POAddressLine2, '' AS POAddressLine3, " & _
"'' AS POAddressLine4, EntityAddress.CityTown AS POCity, '' AS POReg, EntityAddress.PostalCode AS POPostalCode, " & _
"'' AS POCountry, REPLACE(Despatch.DespatchRef, '/', '') AS InvoiceNumber, [Order].PONumber AS Reference, '' AS InvoiceDate, " & _
"'' AS DueDate, DebitNote.DebitDate AS InvoiceDateUnmodified, DebitNote.DebitDate AS DueDateUnmodified, " & _
"'' AS InventoryItemCode, '' AS Description, 1 AS Quantity, " & _
"'' AS UnitAmount, SUM(DebitNoteLine.Quantity * DebitNoteLine.Rate) AS UnitAmountUnmodified, " & _
"'' AS Discount, AccountingBranch.AccountingBranchCode AS AccountCode, " & _
"CASE DebitNoteLine.GSTApplicable WHEN 0 THEN 'No Tax' ELSE '' END AS TaxType," & _
" '' AS TrackingName1, '' AS TrackingOption1, " & _
"'' AS TrackingName2, '' AS TrackingOption2, 'USD' AS Currency, " & _
"'' AS BrandingTheme, 'Debit' AS InvoiceType, OrderLine.GSTApplicable AS OrderLineGST, " & _
"Despatch.GSTApplicable AS DespatchGST FROM DebitNote INNER JOIN Despatch INNER JOIN " & _
"EntityAddress ON Despatch.EntityAddressID = EntityAddress.EntityAddressId INNER JOIN " & _
"[Order] INNER JOIN Entity INNER JOIN Customer ON Entity.EntityId = Customer.EntityID ON " & _
"[Order].CustomerID = Customer.CustomerID ON Despatch.OrderID = [Order].OrderID ON " & _
"DebitNote.OrderId = [Order].OrderID INNER JOIN DebitNoteLine ON DebitNote.DebitNoteID = " & _
"DebitNoteLine.DebitNoteId INNER JOIN OrderLine ON DebitNoteLine.OrderLineId = OrderLine.OrderLineID " & _
"INNER JOIN AccountingBranch INNER JOIN Product ON AccountingBranch.AccountingBranchId = " & _
"Product.AccountingBranchId ON OrderLine.ProductID = Product.ProductId " & _
"LEFT OUTER JOIN PaymentTerms ON Customer.PaymentTermsId = PaymentTerms.PaymentTermsId " & whereClause & _
" GROUP BY Customer.CustomerDescription, Entity.Email, " & _
"EntityAddress.StreetNumber + ' ' + EntityAddress.StreetRoad, EntityAddress.POBOX, " & _
"EntityAddress.CityTown, EntityAddress.PostalCode, " & _
"REPLACE(Despatch.DespatchRef, '/', '') , [Order].PONumber, " & _
"DATEADD(day, PaymentTerms.NumberOfDays, DebitNote.DebitDate) , " & _
"AccountingBranch.AccountingBranchCode, OrderLine.GSTApplicable, " & _
"Despatch.GSTApplicable, DebitNote.DebitDate, DebitNoteLine.GSTApplicable, " & _
"DebitNote.DebitNoteID"
    Using cmd As Common.DbCommand = CreateCommand(_sysArgs, Nothing, filters, strSql, "", "")
      Dim dt As DataTable = ExecuteDataTable(_sysArgs, Nothing, cmd)
      dt = FillInColumns(dt)
      Return dt
    End Using
  End Function

  ''' <summary>
  ''' Returns one row per account branch code and GST-flag combination for the invoice's lines, with
  ''' the amount summed from unit price times quantity and the due date set from the customer's
  ''' payment terms.
  ''' </summary>
  Private Function GetSalesInvoiceData(ByVal invoiceId As Integer) As DataTable
    Dim strSql As String = String.Empty
    Dim filters As New List(Of IFilterParameter)
    filters.Add(New FilterParameter("SalesInvioceID", DbType.Int32, invoiceId))
    Dim whereClause As String = CreateWhereFromArrayList(filters)
    ' TaxType is fixed at 'No Tax' here; FillInColumns clears it according to the GST mode and the
    ' OrderLineGST and DespatchGST flags selected alongside it.
    strSql = "SELECT Customer.CustomerDescription AS ContactName, Entity.Email AS EmailAddress, EntityAddress.StreetNumber + ' ' + " & _
    "EntityAddress.StreetRoad AS POAddressLine1, EntityAddress.POBOX AS POAddressLine2, '' AS POAddressLine3, " & _
    "'' AS POAddressLine4, EntityAddress.CityTown AS POCity, '' AS POReg, EntityAddress.PostalCode AS POPostalCode, " & _
    "'' AS POCountry, REPLACE(Despatch.DespatchRef, '/', '') AS InvoiceNumber, [Order].PONumber AS Reference, '' AS InvoiceDate, " & _
    "'' AS DueDate, SalesInvoice.SalesInvoiceDate AS InvoiceDateUnmodified, DATEADD(day, PaymentTerms.NumberOfDays, " & _
    "SalesInvoice.SalesInvoiceDate) AS DueDateUnmodified, '' AS InventoryItemCode, '' AS Description, 1 AS Quantity, " & _
    "'' AS UnitAmount, SUM(SalesInvoiceLine.UnitPrice * SalesInvoiceLine.Quantity) AS UnitAmountUnmodified, " & _
    "'' AS Discount, AccountingBranch.AccountingBranchCode AS AccountCode, " & _
    "'No Tax' AS TaxType," & _
    " '' AS TrackingName1, '' AS TrackingOption1, " & _
    "'' AS TrackingName2, '' AS TrackingOption2, 'USD' AS Currency, " & _
    "'' AS BrandingTheme, 'Sales' AS InvoiceType, OrderLine.GSTApplicable AS OrderLineGST, " & _
    "Despatch.GSTApplicable AS DespatchGST FROM SalesInvoice INNER JOIN AccountingBranch" & _
    " INNER JOIN Product ON AccountingBranch.AccountingBranchId = Product.AccountingBranchId" & _
    " INNER JOIN SalesInvoiceLine ON Product.ProductId = SalesInvoiceLine.ProductID ON " & _
    "SalesInvoice.SalesInvioceID = SalesInvoiceLine.SalesInvoiceID INNER JOIN Despatch INNER JOIN" & _
    " EntityAddress ON Despatch.EntityAddressID = EntityAddress.EntityAddressId INNER JOIN " & _
    "[Order] INNER JOIN Entity INNER JOIN Customer ON Entity.EntityId = Customer.EntityID ON " & _
    "[Order].CustomerID = Customer.CustomerID ON Despatch.OrderID = [Order].OrderID ON " & _
    "SalesInvoice.DespatchID = Despatch.DespatchID INNER JOIN " & _
    "OrderLine ON SalesInvoiceLine.OrderLineId = OrderLine.OrderLineID " & _
    "LEFT OUTER JOIN PaymentTerms ON Customer.PaymentTermsId = PaymentTerms.PaymentTermsId " & whereClause & _
   "GROUP BY Customer.CustomerDescription, Entity.Email, EntityAddress.StreetNumber + ' ' + " & _
    "EntityAddress.StreetRoad, EntityAddress.POBOX, EntityAddress.CityTown, " & _
    "EntityAddress.PostalCode, CASE despatch.gstapplicable WHEN 0 THEN 'No Tax' ELSE '' END, " & _
    "REPLACE(Despatch.DespatchRef, '/', '') , [Order].PONumber, " & _
    "DATEADD(day, PaymentTerms.NumberOfDays, SalesInvoice.SalesInvoiceDate) , " & _
    "SalesInvoice.SalesInvoiceDate, OrderLine.GSTApplicable, " & _
    "Despatch.GSTApplicable, AccountingBranch.AccountingBranchCode"

    Using cmd As Common.DbCommand = CreateCommand(_sysArgs, Nothing, filters, strSql, "", "")
      Dim dt As DataTable = ExecuteDataTable(_sysArgs, Nothing, cmd)
      dt = FillInColumns(dt)
      Return dt
    End Using
  End Function


  ''' <summary>
  ''' Converts a raw query result into export form: it resolves the tax code, sets the description,
  ''' formats dates and amounts, and drops the helper columns. Each of the four query methods passes
  ''' its result through here before returning it.
  ''' </summary>
  Private Function FillInColumns(ByVal dt As DataTable) As DataTable
    Dim gstCodes As List(Of GSTRate) = (New GSTRate(_sysArgs, Nothing)).ListAsGSTRates
    Dim description As String = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).SalesInvoiceDescription
    Dim gstMode As Integer = Registry.AppReg(_sysArgs, Nothing).GSTMode

    For Each row As DataRow In dt.Rows
      ' Only sales and credit rows are adjusted. In Application mode a despatch with GST clears
      ' the tax type, in Customer mode an order line with GST clears it, and in None mode it is
      ' always cleared.
      If row.Item("InvoiceType") = "Sales" OrElse row.Item("InvoiceType") = "Credit" Then
        If gstMode = GSTModeHelper.GSTMode.Application AndAlso CBool(row.Item("DespatchGST")) = True Then
          row.Item("TaxType") = ""
        End If
        If gstMode = GSTModeHelper.GSTMode.Customer AndAlso CBool(row.Item("OrderLineGST")) = True Then
          row.Item("TaxType") = ""
        End If
        If gstMode = GSTModeHelper.GSTMode.None Then
          row.Item("TaxType") = ""
        End If
      End If

      ' An empty tax type means GST applies, so it is replaced with the accounting code of the
      ' first rate in list order whose period contains the invoice date. If no rate matches, it
      ' stays empty.
      If row.NzStr("TaxType") = "" Then
        Dim invoiceDate As Nullable(Of Date) = row.NzDate("InvoiceDateUnmodified")
        For Each GSTRate As GSTRate In gstCodes
          ' Comparisons involving a Nothing value give Nothing rather than False.
          Dim datePassedStart As Nullable(Of Boolean) = GSTRate.StartDate <= invoiceDate
          Dim datePassedEnd As Nullable(Of Boolean) = GSTRate.EndDate >= invoiceDate
          ' Taken together, the two checks require both comparisons to be exactly True, so a rate
          ' is skipped whenever either comparison gives Nothing.
          If (datePassedStart Is Nothing OrElse datePassedStart = True) Then
            If (datePassedEnd = True AndAlso datePassedStart IsNot Nothing) Then
              row.Item("TaxType") = GSTRate.AccountingCode
              Exit For
            End If
          End If
        Next
      End If
      row.Item("Description") = description
      ' Dates are written month first, and the amount is written with two decimals, so 1234.5
      ' becomes "1234.50".
      row.Item("InvoiceDate") = Format(row.NzDate("InvoiceDateUnmodified"), "MM/dd/yyyy")
      row.Item("DueDate") = Format(row.NzDate("DueDateUnmodified"), "MM/dd/yyyy")
      row.Item("UnitAmount") = Format(row.NzDec("UnitAmountUnmodified"), "0.00")
    Next
    ' The raw columns are removed only after every row has been formatted from them.
    dt.Columns.Remove("InvoiceDateUnmodified")
    dt.Columns.Remove("DueDateUnmodified")
    dt.Columns.Remove("UnitAmountUnmodified")
    If dt.Rows.Count > 0 Then
      ' Only sales, credit and debit queries select the two GST flag columns. The check uses the
      ' first row because a table from one query holds a single InvoiceType, and the operational
      ' cost query has neither column, so removing them from it would throw. An empty table keeps
      ' both columns.
      If dt(0)("InvoiceType") = "Sales" OrElse dt(0)("InvoiceType") = "Credit" OrElse dt(0)("InvoiceType") = "Debit" Then
        dt.Columns.Remove("OrderLineGST")
        dt.Columns.Remove("DespatchGST")
      End If
    End If
    dt.Columns.Remove("InvoiceType")
    Return dt
  End Function

  ''' <summary>
  ''' Re-evaluated on each read from the current clock using year, day, month, 12-hour hour, minute
  ''' and second.
  ''' </summary>
  Public ReadOnly Property SaleInvoiceFileName As String
    Get
      Return $"AR{Now:yyyyddMMhhmmss}"
    End Get
  End Property
  ''' <summary>
  ''' Built with the same pattern and prefix as the packaging purchase order name.
  ''' </summary>
  Public ReadOnly Property PurchaseOrderFileName As String
    Get
      Return $"AP{Now:yyyyddMMhhmmss}"
    End Get
  End Property
  Public ReadOnly Property PackagingPurchaseOrderFileName As String
    Get
      Return $"AP{Now:yyyyddMMhhmmss}"
    End Get
  End Property
End Class
