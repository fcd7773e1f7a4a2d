' Reads rows of the database view named by TABLE_NAME and reshapes them into invoice export
' tables. Callers fill a nested FilterArguments object, whose properties store column conditions
' through its base class. They pass it to ListAsDataTable to get the full column list, or they
' call the sale and cost export methods, which build their own filters. Both export methods share
' FetchDataForInvoiceExport, which runs a grouped aggregate query. They then collapse its rows in
' memory, to one row per invoice for sales, or per invoice, description and charge method for
' costs. Every query uses the ISystemArguments and DbTransaction given to the constructor, so an
' instance is tied to that context and transaction.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class vw_InvoiceLinesExportBcti

  ''' <summary>
  ''' Set only in the constructor and passed to every CreateCommand and ExecuteDataTable call, as
  ''' well as to Registry.AppReg when sale values are read.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Held for the instance's lifetime and passed with each command, so every query from this
  ''' instance shares the caller's transaction.
  ''' </summary>
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Maps a member name to the view column used in filter expressions; each supported name maps to
  ''' itself, so renaming or adding a view column needs a matching case here. Any other name, for
  ''' example "TableName", throws NotSupportedException instead of returning a guessed column.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Dim Result As String
    Select Case m.Name
    Case "Id"
Result = "Id"
    Case "InvoiceNumber"
Result = "InvoiceNumber"
    Case "InvoiceDate"
Result = "InvoiceDate"
    Case "ProductCode"
Result = "ProductCode"
    Case "ProductDescription"
Result = "ProductDescription"
    Case "Quantity"
Result = "Quantity"
    Case "UnitPrice"
Result = "UnitPrice"
    Case "GstApplicable"
Result = "GstApplicable"
    Case "Amount"
Result = "Amount"
    Case "Code"
Result = "Code"
    Case "Selected"
Result = "Selected"
    Case "TypeId"
Result = "TypeId"
    Case "Type"
Result = "Type"
    Case "Reference"
Result = "Reference"
    Case "DebtorId"
Result = "DebtorId"
    Case "Debtor"
Result = "Debtor"
    Case "SupplierId"
Result = "SupplierId"
    Case "Supplier"
Result = "Supplier"
    Case "CustomerId"
Result = "CustomerId"
    Case "Customer"
Result = "Customer"
    Case "Exported"
Result = "Exported"
    Case "GstAmount"
Result = "GstAmount"
    Case "GstApplicableProduct"
Result = "GstApplicableProduct"
    Case "AccountingDescription"
Result = "AccountingDescription"
    Case "AccountingCode"
Result = "AccountingCode"
    Case "AccountingTaxType"
Result = "AccountingTaxType"
    Case "IsSale"
Result = "IsSale"
Case Else
    Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
Return Result
  End Function

  ''' <summary>
  ''' Returns only the class name, so every instance prints the same text whatever its filter or
  ''' transaction.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType().Name
  End Function

  ''' <summary>
  ''' The name of the database view that this dto represents
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_InvoiceLinesExportBcti"

  ''' <summary>
  ''' Stores filter conditions in the base class, keyed by TABLE_NAME and column name; each setter
  ''' records a value with its comparison operator, and each getter reads the stored value back. The
  ''' object is later handed to CreateWhereFromArrayList and CreateCommand, and the where text of
  ''' the query comes from it.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    <DisplayName("False")> _
    <RadPropertyKey("vw_InvoiceLinesExportBcti", "Id")> _
    Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no Id condition has been set.
        Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf([Id]), 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, NameOf([Id]), DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only list form; it targets the Id column but also passes its own name twice to
    ''' SetFilter. The sale and cost exports use it to limit the query to the invoice ids they were
    ''' given.
    ''' </summary>
    Public WriteOnly Property [Ids](Optional arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        SetFilter(TABLE_NAME, NameOf([Id]), DbType.Int32, value, arithOperator, NameOf(Ids), NameOf(Ids))
      End Set
    End Property

    Public Property [InvoiceNumber](Optional ByVal arithOperator As String = "=") As String
      Get
        ' String filters read back as an empty string when unset.
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([InvoiceNumber]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([InvoiceNumber]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [InvoiceDate](Optional ByVal arithOperator As String = "=") As DateTime
      Get
        ' Nothing converts to DateTime.MinValue here, which is what an unset date filter returns.
        Return GetFilterValue(Of DateTime)(TABLE_NAME, NameOf([InvoiceDate]), Nothing)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, NameOf([InvoiceDate]), DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets both bounds of an InvoiceDate condition in one call through SetDateRange, instead of
    ''' two assignments with different operators.
    ''' </summary>
    Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, NameOf([InvoiceDate]), fromDate, toDate)
    End Sub

    Public Property [ProductCode](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([ProductCode]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([ProductCode]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [ProductDescription](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([ProductDescription]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([ProductDescription]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [Quantity](Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' For value types Nothing becomes the type default, so an unset Quantity reads back as 0
        ' and can't be told apart from a filter of 0.
        Return GetFilterValue(Of Decimal)(TABLE_NAME, NameOf([Quantity]), Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, NameOf([Quantity]), DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property [UnitPrice](Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' Both export methods set UnitPrice("<>") = 0 so that zero-priced lines are left out
        ' before aggregation.
        Return GetFilterValue(Of Decimal)(TABLE_NAME, NameOf([UnitPrice]), Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, NameOf([UnitPrice]), DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property [GstApplicable](Optional ByVal arithOperator As String = "=") As Boolean
      Get
        ' Unset Boolean filters read back as False.
        Return GetFilterValue(Of Boolean)(TABLE_NAME, NameOf([GstApplicable]), Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, NameOf([GstApplicable]), DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property [Amount](Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, NameOf([Amount]), Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, NameOf([Amount]), DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property [Code](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([Code]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([Code]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [Selected](Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, NameOf([Selected]), Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, NameOf([Selected]), DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property [TypeId](Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Unset TypeId reads back as 0, the Integer default.
        Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf([TypeId]), Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, NameOf([TypeId]), DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List form of TypeId; the condition is recorded against the TypeId column.
    ''' </summary>
    Public WriteOnly Property [TypeIds](Optional arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        SetFilter(TABLE_NAME, NameOf([TypeId]), DbType.Int32, value, arithOperator, NameOf(TypeIds), NameOf(TypeIds))
      End Set
    End Property

    Public Property [Type](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([Type]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([Type]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [Reference](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([Reference]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([Reference]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [DebtorId](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf([DebtorId]), Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, NameOf([DebtorId]), DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property [DebtorIds](Optional arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        ' List form of DebtorId, recorded against the DebtorId column with this property's name
        ' passed twice.
        SetFilter(TABLE_NAME, NameOf([DebtorId]), DbType.Int32, value, arithOperator, NameOf(DebtorIds), NameOf(DebtorIds))
      End Set
    End Property

    Public Property [Debtor](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([Debtor]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([Debtor]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [SupplierId](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf([SupplierId]), Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, NameOf([SupplierId]), DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property [SupplierIds](Optional arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        ' List form of SupplierId, recorded against the SupplierId column.
        SetFilter(TABLE_NAME, NameOf([SupplierId]), DbType.Int32, value, arithOperator, NameOf(SupplierIds), NameOf(SupplierIds))
      End Set
    End Property

    Public Property [Supplier](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([Supplier]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([Supplier]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [CustomerId](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf([CustomerId]), Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, NameOf([CustomerId]), DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property [CustomerIds](Optional arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        ' List form of CustomerId, recorded against the CustomerId column.
        SetFilter(TABLE_NAME, NameOf([CustomerId]), DbType.Int32, value, arithOperator, NameOf(CustomerIds), NameOf(CustomerIds))
      End Set
    End Property

    Public Property [Customer](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([Customer]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([Customer]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [Exported](Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, NameOf([Exported]), Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, NameOf([Exported]), DbType.Boolean, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Declared with DbType.Int32, so only whole-number values can be passed as a GstAmount
    ''' condition.
    ''' </summary>
    Public Property [GstAmount](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf([GstAmount]), Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, NameOf([GstAmount]), DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property [GstApplicableProduct](Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, NameOf([GstApplicableProduct]), Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, NameOf([GstApplicableProduct]), DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property [AccountingDescription](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([AccountingDescription]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([AccountingDescription]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [AccountingCode](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([AccountingCode]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([AccountingCode]), DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [AccountingTaxType](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, NameOf([AccountingTaxType]), "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, NameOf([AccountingTaxType]), DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The sale export sets this to True and the cost export sets it to False, which splits the
    ''' view's rows between the two outputs.
    ''' </summary>
    Public Property [IsSale](Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, NameOf([IsSale]), Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, NameOf([IsSale]), DbType.Boolean, value, arithOperator)
      End Set
    End Property
  End Class

  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Runs the full-column select with a where clause built from filterArgs. It returns the rows as
  ''' a DataTable whose column order matches ListAsDataTableColumnIndex.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    ' Both stay empty for this read query and are passed as the last two CreateCommand arguments.
    Dim insertColumns As String = String.Empty
    Dim insertParameters As String = String.Empty

    Dim where As String = CreateWhereFromArrayList(filterArgs)

    ' The column order here fixes the indexes in ListAsDataTableColumnIndex and the order of
    ' FieldNames.ToArray. Reordering or adding a column means updating both together.
    Const SELECT_SQL As String = "SELECT  dbo.vw_InvoiceLinesExportBcti.Id, dbo.vw_InvoiceLinesExportBcti.InvoiceNumber, dbo.vw_InvoiceLinesExportBcti.InvoiceDate, dbo.vw_InvoiceLinesExportBcti.ProductCode, dbo.vw_InvoiceLinesExportBcti.ProductDescription, dbo.vw_InvoiceLinesExportBcti.Quantity, dbo.vw_InvoiceLinesExportBcti.UnitPrice, dbo.vw_InvoiceLinesExportBcti.GstApplicable, dbo.vw_InvoiceLinesExportBcti.Amount, dbo.vw_InvoiceLinesExportBcti.Code, dbo.vw_InvoiceLinesExportBcti.Selected, dbo.vw_InvoiceLinesExportBcti.TypeId, dbo.vw_InvoiceLinesExportBcti.Type, dbo.vw_InvoiceLinesExportBcti.Reference, dbo.vw_InvoiceLinesExportBcti.DebtorId, dbo.vw_InvoiceLinesExportBcti.Debtor, dbo.vw_InvoiceLinesExportBcti.SupplierId, dbo.vw_InvoiceLinesExportBcti.Supplier, dbo.vw_InvoiceLinesExportBcti.CustomerId, dbo.vw_InvoiceLinesExportBcti.Customer, dbo.vw_InvoiceLinesExportBcti.Exported, dbo.vw_InvoiceLinesExportBcti.GstAmount, dbo.vw_InvoiceLinesExportBcti.GstApplicableProduct, dbo.vw_InvoiceLinesExportBcti.AccountingDescription, dbo.vw_InvoiceLinesExportBcti.AccountingCode, dbo.vw_InvoiceLinesExportBcti.AccountingTaxType, dbo.vw_InvoiceLinesExportBcti.IsSale FROM dbo.vw_InvoiceLinesExportBcti"

    Dim dt As DataTable
    Try
      ' The Using block disposes the command even when execution throws.
      Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SELECT_SQL, where, insertColumns, insertParameters)
        dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
      Return dt
    Catch ex As Exception
      ' Rethrows as a plain Exception that carries only the message, so callers can't catch the
      ' original exception type and no inner exception is attached.
      Throw New Exception(ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Stores the context and transaction that every query from this instance uses; neither argument
  ''' is checked here.
  ''' </summary>
  Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' Aggregate select for the export layout: a contact name, blank address and tracking columns,
  ''' and invoice and due dates both formatted with SQL Server style 103 (dd/mm/yyyy). It also
  ''' returns summed Quantity, Amount summed into UnitAmount, a fixed 'NZD' currency, and
  ''' ChargeMethodId, which the exports use and then remove.
  ''' </summary>
  Const invoiceExportSelect As String = "SELECT EntityName AS ContactName, '' AS EmailAddress, '' AS POAddressLine1, '' AS POAddressLine2, '' AS POAddressLine3, '' AS POAddressLine4, " +
                                               "'' AS POCity, '' AS PORegion, '' AS POPostalCode, '' AS POCountry, " +
                                               "InvoiceNumber, CONVERT(VARCHAR(12), InvoiceDate, 103) AS InvoiceDate, CONVERT(VARCHAR(12), InvoiceDate, 103) AS DueDate, '' AS InventoryItemCode, " +
                                               "AccountingDescription AS Description, SUM(Quantity) AS Quantity, SUM(Amount) AS UnitAmount, AccountingCode AS AccountCode, AccountingTaxType AS TaxType, " +
                                               "'' AS TrackingName1, '' AS TrackingOption1, '' AS TrackingName2, '' AS TrackingOption2, 'NZD' AS Currency, " +
                                               "ChargeMethodId " +
                                        "FROM vw_InvoiceLinesExportBcti"
  ''' <summary>
  ''' Rows are aggregated per contact, invoice, accounting description, code, tax type, charge
  ''' method and formatted date, and also per UnitPrice. Lines of one invoice with different unit
  ''' prices therefore come back as separate rows; for example, lines priced 10 and 15 give two
  ''' rows, which the in-memory grouping later adds together.
  ''' </summary>
  Const invoiceExportGroupBy As String = " GROUP BY EntityName, InvoiceNumber, AccountingDescription, UnitPrice, AccountingCode, AccountingTaxType, ChargeMethodId, CONVERT(VARCHAR(12), InvoiceDate , 103)"

  Const invoiceExportOrderBy As String = ""

  ''' <summary>
  ''' Builds the sale export: one row per invoice number, with Quantity forced to 1 and UnitAmount
  ''' set to the rounded total of that invoice's grouped rows. The description, account code and tax
  ''' type on every row are then replaced by the sales values from the registry.
  ''' </summary>
  Public Function FetchSaleInvociesForExport(ByVal invoiceIds As List(Of Int32)) As DataTable

    Dim fetchArguments = New vw_InvoiceLinesExportBcti.FilterArguments()
    fetchArguments.Ids = invoiceIds
    fetchArguments.IsSale = True
    ' Zero-priced lines are excluded before aggregation, so an invoice whose lines are all
    ' zero-priced produces no row.
    fetchArguments.UnitPrice("<>") = 0

    Dim salesAccountingDescription As String = ""
    Dim salesAccountingCode As String = ""
    Dim salesAccountTaxType As String = ""
    Dim dt As New DataTable
    Try

      Dim dtExport As DataTable = FetchDataForInvoiceExport(invoiceIds, fetchArguments)
      ' Clone copies only the schema, so dt starts empty but has the same columns, including
      ' ChargeMethodId until it is removed below.
      dt = dtExport.Clone

      ' The sales accounting values come from Registry.AppReg for the current system arguments and
      ' are applied to every exported sale row.
      With Registry.AppReg(mSysArgs)
        salesAccountingDescription = .SalesAccountingDescription
        salesAccountingCode = .SalesAccountingCode
        salesAccountTaxType = .SalesAccountTaxType
      End With
      ' Groups only by invoice number, so rows of one invoice that differ in description, price or
      ' charge method merge into a single output row.
      For Each g1 As IGrouping(Of String, DataRow) In dtExport.AsEnumerable().GroupBy(Function(dr) dr.NzStr("InvoiceNumber"))
        ' Example: grouped UnitAmount values 10.005 and 5.00 give a Rate of 15.005, which is
        ' stored as 15.01 because midpoints round away from zero.
        Dim Rate As Decimal = g1.Sum(Function(dr) dr.NzDec("UnitAmount"))
        ' The first row of each group is edited in place inside dtExport and then copied by
        ' ImportRow. Its other columns, such as the contact and dates, keep that row's values.
        g1(0)("Quantity") = 1
        g1(0)("UnitAmount") = Math.Round(Rate, 2, MidpointRounding.AwayFromZero)
        dt.ImportRow(g1(0))
      Next

      For Each row As DataRow In dt.Rows
        ' Overwrites the description, account code and tax type that the SQL grouping produced, so
        ' every sale row carries the same accounting values.
        row("Description") = salesAccountingDescription
        row("AccountCode") = salesAccountingCode
        row("TaxType") = salesAccountTaxType
      Next

      ' Removed last, so the output has no ChargeMethodId column.
      dt.Columns.Remove("ChargeMethodId")
      Return dt
    Catch ex As Exception
      ' Wraps the failure in the same message-only way as ListAsDataTable.
      Throw New Exception(ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Builds the cost export: rows are collapsed per invoice number, description and charge method,
  ''' and each total is negated so costs come out as negative amounts. There is no Try block here,
  ''' unlike the sale export, so exceptions reach the caller with their original type.
  ''' </summary>
  Public Function FetchCostInvociesForExport(ByVal invoiceIds As List(Of Int32)) As DataTable

    Dim fetchArguments = New vw_InvoiceLinesExportBcti.FilterArguments()
    fetchArguments.Ids = invoiceIds
    fetchArguments.IsSale = False
    fetchArguments.UnitPrice("<>") = 0
    Dim dtExport As DataTable = FetchDataForInvoiceExport(invoiceIds, fetchArguments)
    Dim dt As DataTable = dtExport.Clone

    ' Anonymous-type keys built with Key fields compare by value, so a row joins a group only when
    ' all three values match. Description here is the AccountingDescription alias from the SQL, so
    ' it is kept per group rather than overwritten.
    For Each g In dtExport.AsEnumerable().GroupBy(Function(row) New With {Key .invoiceNumber = row.NzStr("InvoiceNumber"), Key .description = row.NzStr("Description"), Key .chargeMethodId = row.NzInt("ChargeMethodId")})
      Dim Rate As Decimal = g.Sum(Function(dr) dr.NzDec("UnitAmount"))
      g(0)("Quantity") = 1
      ' Example: UnitAmount values 20 and 12.345 sum to 32.345; multiplying by -1 and rounding
      ' away from zero gives -32.35.
      g(0)("UnitAmount") = Math.Round(Rate * -1, 2, MidpointRounding.AwayFromZero)
      dt.ImportRow(g(0))
    Next

    ' Dropped only after the loop, because the grouping key reads ChargeMethodId.
    dt.Columns.Remove("ChargeMethodId")
    Return dt

  End Function

  ''' <summary>
  ''' Runs invoiceExportSelect with the where clause built from args and passes invoiceExportGroupBy
  ''' as the last CreateCommand argument. It returns the aggregated rows that both export methods
  ''' then reshape.
  ''' </summary>
  Private Function FetchDataForInvoiceExport(ByVal invoiceIds As List(Of Int32), ByVal args As vw_InvoiceLinesExportBcti.FilterArguments) As DataTable

    Dim where As String = CreateWhereFromArrayList(args) 'Work out the filter in the where clause

    Dim dt As DataTable
    Try
      Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, args, invoiceExportSelect, where, "", invoiceExportGroupBy)
        dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
      Return dt
    Catch ex As Exception
      ' Rethrows with the message only, as the other query methods do.
      Throw New Exception(ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Ordinal positions of the columns in ListAsDataTable's select, so column index 8 of a returned
  ''' row is Amount. The values must follow the column order of SELECT_SQL.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer
    [Id] = 0
    [InvoiceNumber] = 1
    [InvoiceDate] = 2
    [ProductCode] = 3
    [ProductDescription] = 4
    [Quantity] = 5
    [UnitPrice] = 6
    [GstApplicable] = 7
    [Amount] = 8
    [Code] = 9
    [Selected] = 10
    [TypeId] = 11
    [Type] = 12
    [Reference] = 13
    [DebtorId] = 14
    [Debtor] = 15
    [SupplierId] = 16
    [Supplier] = 17
    [CustomerId] = 18
    [Customer] = 19
    [Exported] = 20
    [GstAmount] = 21
    [GstApplicableProduct] = 22
    [AccountingDescription] = 23
    [AccountingCode] = 24
    [AccountingTaxType] = 25
    [IsSale] = 26
  End Enum

  ''' <summary>
  ''' Column names as constants for callers that read rows by name; each equals the property name
  ''' and view column accepted by GetPropertysFieldName.
  ''' </summary>
  Public Class FieldNames
    Public Const [Id] As String = "Id"
    Public Const [InvoiceNumber] As String = "InvoiceNumber"
    Public Const [InvoiceDate] As String = "InvoiceDate"
    Public Const [ProductCode] As String = "ProductCode"
    Public Const [ProductDescription] As String = "ProductDescription"
    Public Const [Quantity] As String = "Quantity"
    Public Const [UnitPrice] As String = "UnitPrice"
    Public Const [GstApplicable] As String = "GstApplicable"
    Public Const [Amount] As String = "Amount"
    Public Const [Code] As String = "Code"
    Public Const [Selected] As String = "Selected"
    Public Const [TypeId] As String = "TypeId"
    Public Const [Type] As String = "Type"
    Public Const [Reference] As String = "Reference"
    Public Const [DebtorId] As String = "DebtorId"
    Public Const [Debtor] As String = "Debtor"
    Public Const [SupplierId] As String = "SupplierId"
    Public Const [Supplier] As String = "Supplier"
    Public Const [CustomerId] As String = "CustomerId"
    Public Const [Customer] As String = "Customer"
    Public Const [Exported] As String = "Exported"
    Public Const [GstAmount] As String = "GstAmount"
    Public Const [GstApplicableProduct] As String = "GstApplicableProduct"
    Public Const [AccountingDescription] As String = "AccountingDescription"
    Public Const [AccountingCode] As String = "AccountingCode"
    Public Const [AccountingTaxType] As String = "AccountingTaxType"
    Public Const [IsSale] As String = "IsSale"
    ''' <summary>
    ''' Selects the same 27 columns in the same order as ListAsDataTable, without the view prefix on
    ''' each column.
    ''' </summary>
    Public Const [OpenRecordSelect] As String = "SELECT  Id, InvoiceNumber, InvoiceDate, ProductCode, ProductDescription, Quantity, UnitPrice, GstApplicable, Amount, Code, Selected, TypeId, Type, Reference, DebtorId, Debtor, SupplierId, Supplier, CustomerId, Customer, Exported, GstAmount, GstApplicableProduct, AccountingDescription, AccountingCode, AccountingTaxType, IsSale FROM dbo.vw_InvoiceLinesExportBcti"

    ''' <summary>
    ''' Returns the names in the order of ListAsDataTableColumnIndex, so array position i matches
    ''' column index i.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return {[Id], [InvoiceNumber], [InvoiceDate], [ProductCode], [ProductDescription], [Quantity], [UnitPrice], [GstApplicable], [Amount], [Code], [Selected], [TypeId], [Type], [Reference], [DebtorId], [Debtor], [SupplierId], [Supplier], [CustomerId], [Customer], [Exported], [GstAmount], [GstApplicableProduct], [AccountingDescription], [AccountingCode], [AccountingTaxType], [IsSale]}
    End Function
  End Class
End Class
