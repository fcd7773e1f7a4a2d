' Loads, validates, saves, deletes and lists service invoice rows. Each record's column values are
' kept in the inherited mDataRow and exposed through typed properties, plus related objects that
' are loaded on demand. Queries are described by the nested FilterArguments class, whose
' conditions the shared data helpers turn into WHERE clauses for the SELECT strings built here.
' Saving builds a parameterised INSERT or UPDATE that keeps ConcurTimeStamp in step for optimistic
' concurrency, and deleting removes the invoice's lines and approvals before the invoice row. For
' the WCF and Online client types most operations hand the object to the remote provider on
' mSysArgs instead of running SQL locally. Shared functions generate supplier, customer and
' daily-charge invoices with their lines from invoice templates inside one database transaction,
' and an instance needs AddNew, OpenRecord or RecordData to fill mDataRow before its column
' properties are read.
Imports Torvovia.Core, DorleZa.Models, DorleZa.Interfaces, System.Data.Common, Torvovia.Interfaces, System.Linq.Expressions, System.Reflection, Torvovia.CoolstoreMap, System.Web, DorleZa.DapperObjects
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
<System.Runtime.Serialization.DataContract>
Public Class ServiceInvoice
	Inherits BaseBusinessClass

	''' <summary>
	''' Column that identifies an invoice to users. FindMember and DisplayMember return it, it
	''' becomes the Number column of the combo and grid lists, and it is the only field
	''' FetchListTestUnique compares. ValidateRecordUsingDatabase requires its value to be unique
	''' across the table.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "ServiceInvoiceNumber"
	''' <summary>
	''' NewCommon copies this into ClassNameAsWords, so it is the wording used in this class's open,
	''' delete and warning messages, for example the text DeleteRecordOK builds when lines still
	''' reference an invoice.
	''' </summary>
	Public Const ClassNameToText As String = "Service Invoice"
	''' <summary>
	''' Schema-qualified, bracketed table name. It is concatenated directly into SQL strings and
	''' passed as the table qualifier of every FilterArguments condition on this table. The INSERT
	''' and UPDATE builders spell the same name out literally, so a rename has to change both
	''' places.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[ServiceInvoice]"
	''' <summary>
	''' Caches for the navigation properties InvoiceType through Customer. Each starts as Nothing
	''' and is created on first access with this object's mSysArgs and mDbTransaction. It is
	''' re-opened whenever its ID no longer equals the matching foreign-key column, so changing a
	''' key property needs no manual cache reset.
	''' </summary>
	Private _invoiceType As ServiceInvoiceType
	Private _serviceInvoiceStatus As ServiceInvoiceStatus
	Private _serviceInvoiceTemplate As ServiceInvoiceTemplate
	Private _supplier As Supplier
	Private _paymentTerms As PaymentTerms
	Private _currency As Currency
	Private _customer As Customer
	Public SkipDbUniquesness As Boolean
	''' <summary>
	''' Validation text attached to the ConcurTimeStamp field when IsTimeStampCurrent reports that
	''' the stored row version no longer matches the one this object loaded.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' Base SELECT for ListAsDataTable when OptionalStringArgument is empty. It returns only the
	''' key and the number, under the heading Service Invoice Number. The shared CreateCommand
	''' helper places the WHERE built from the filter arguments between this text and
	''' LIST_SQL_ORDER_BY.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT " & _
							"ServiceInvoiceId, " & _
							"ServiceInvoiceNumber As [Service Invoice Number] " & _
							"FROM " & TABLE_NAME
	''' <summary>
	''' Starts with a space because it is appended directly after the generated WHERE text.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ServiceInvoiceNumber"

	''' <summary>
	''' Column-name constants shared by the SQL builders, FilterArguments, GetPropertysFieldName and
	''' mDataTableInit. Each value must match both the database column and the DataColumn name,
	''' because mDataRow is indexed by these strings and the INSERT parameters are named @ plus the
	''' same text.
	''' </summary>
	Public Class FieldNames

		''' <summary>
		''' Not a column of the invoice table. It is absent from ToArray and OpenRecordSelect, and
		''' the DebtorId filter in FilterArguments qualifies it with the Debtor table instead.
		''' </summary>
		Public Const DebtorId As String = "DebtorId"
		''' <summary>
		''' Alias so generic code can ask for the key as FieldNames.Id and receive ServiceInvoiceId.
		''' </summary>
		Public Const Id As String = FieldNames.ServiceInvoiceId

		Public Const ServiceInvoiceId As String = "ServiceInvoiceId"
		Public Const ServiceInvoiceNumber As String = "ServiceInvoiceNumber"
		Public Const InvoiceTypeId As String = "InvoiceTypeId"
		Public Const ServiceInvoiceStatusId As String = "ServiceInvoiceStatusId"
		Public Const ServiceInvoiceTemplateId As String = "ServiceInvoiceTemplateId"
		Public Const Comment As String = "Comment"
		Public Const SupplierId As String = "SupplierId"
		Public Const ReferenceId As String = "ReferenceId"
		Public Const PaymentTermsId As String = "PaymentTermsId"
		Public Const ServiceInvoiceDate As String = "ServiceInvoiceDate"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const Exported As String = "Exported"
		Public Const Emailed As String = "Emailed"
		Public Const CurrencyId As String = "CurrencyId"
		Public Const ExchangeRate As String = "ExchangeRate"
		Public Const ExportedFileName As String = "ExportedFileName"
		Public Const ExportedDateTime As String = "ExportedDateTime"
		Public Const CustomerId As String = "CustomerId"


		''' <summary>
		''' SELECT returned by GetOpenRecordSelect for the base class's record loading. It lists the
		''' same 20 columns, in the same order, as ToArray and mDataTableInit. A new column must be
		''' added to all three, and to the INSERT and parameter builders, or it will not round-trip.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  " & _
							"ServiceInvoiceId, " & _
							"ServiceInvoiceNumber, " & _
							"InvoiceTypeId, " & _
							"ServiceInvoiceStatusId, " & _
							"ServiceInvoiceTemplateId, " & _
							"Comment, " & _
							"SupplierId, " & _
							"ReferenceId, " & _
							"PaymentTermsId, " & _
							"ServiceInvoiceDate, " & _
							"DeletedDate, " & _
							"CreatedDateTime, " & _
							"ConcurTimeStamp, " & _
							"Exported, " & _
							"Emailed, " & _
							"CurrencyId, " & _
							"ExchangeRate, " & _
							"ExportedFileName, " & _
							"ExportedDateTime, " & _
							"CustomerId " & _
							"FROM " & TABLE_NAME

		''' <summary>
		''' Returns the 20 persisted column names. The first two are literals and the rest come
		''' through the constants, all with identical values. GetFieldNames and InitDataRow use this
		''' array, so its order and contents must stay in line with OpenRecordSelect.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {"ServiceInvoiceId",
								 "ServiceInvoiceNumber",
								 InvoiceTypeId,
								 ServiceInvoiceStatusId,
								 ServiceInvoiceTemplateId,
								 Comment,
								SupplierId,
								 ReferenceId,
								 PaymentTermsId,
								 ServiceInvoiceDate,
								 DeletedDate,
								 CreatedDateTime,
								 ConcurTimeStamp,
								 Exported,
								 Emailed,
								 CurrencyId,
								 ExchangeRate,
								 ExportedFileName,
								 ExportedDateTime,
								 CustomerId}

		End Function

	End Class

	''' <summary>
	''' Lets base-class code that only knows IFilterArguments get a filter object of this class,
	''' whose constructor adds the default DeletedDate condition for this table.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New ServiceInvoice.FilterArguments()
	End Function

	''' <summary>
	''' Translates a member named in a filter expression into its column name. ID maps to
	''' ServiceInvoiceId and each listed column property maps to itself. Any other member, such as
	''' the Supplier navigation property or the FieldNames-only DebtorId, throws
	''' NotSupportedException naming the member, so a new filterable property needs its own Case
	''' here.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Dim fieldName As String
		Select Case m.Name
			Case "ID"
				fieldName = "ServiceInvoiceId"
			Case ServiceInvoice.DISPLAY_FIELDNAME
				fieldName = ServiceInvoice.DISPLAY_FIELDNAME
			Case "InvoiceTypeId"
				fieldName = "InvoiceTypeId"
			Case "ServiceInvoiceStatusId"
				fieldName = "ServiceInvoiceStatusId"
			Case "ServiceInvoiceTemplateId"
				fieldName = "ServiceInvoiceTemplateId"
			Case "Comment"
				fieldName = "Comment"
			Case "SupplierId"
				fieldName = "SupplierId"
			Case "ReferenceId"
				fieldName = "ReferenceId"
			Case "PaymentTermsId"
				fieldName = "PaymentTermsId"
			Case "ServiceInvoiceDate"
				fieldName = "ServiceInvoiceDate"
			Case "DeletedDate"
				fieldName = "DeletedDate"
			Case "CreatedDateTime"
				fieldName = "CreatedDateTime"
			Case "ConcurTimeStamp"
				fieldName = "ConcurTimeStamp"
			Case "Exported"
				fieldName = "Exported"
			Case "Emailed"
				fieldName = "Emailed"
			Case "CurrencyId"
				fieldName = "CurrencyId"
			Case "ExchangeRate"
				fieldName = "ExchangeRate"
			Case "ExportedFileName"
				fieldName = "ExportedFileName"
			Case "ExportedDateTime"
				fieldName = "ExportedDateTime"
			Case "CustomerId"
				fieldName = "CustomerId"
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
		Return fieldName
	End Function

	''' <summary>
	''' Filter builder for queries on this table. Each property setter records one condition through
	''' the base SetFilter as table, column, DbType, value and comparison operator. Each getter
	''' reads back the stored value, or a typed default (0, empty string, Date.MinValue, False, 0D
	''' or Nothing) when none was set. The optional arithOperator index parameter picks the
	''' comparison: filterArgs.DeletedDate("&gt;=") = d records a greater-or-equal test, while a
	''' plain assignment uses "=".
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Each new instance therefore starts with the base default DeletedDate condition for this
		''' table. OpenRecord, RecordExists, DeleteRecord, the uniqueness and row-version checks,
		''' and the by-number and by-despatch opens call ClearFilterParameters right after
		''' construction. The By-key list and count helpers and the generators' lookups do not.
		''' </summary>
		Sub New()
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
		End Sub

		''' <summary>
		''' Targets the Debtor table rather than the invoice table, so the condition can only be met
		''' by a query whose FROM clause includes Debtor, such as the joined query built in
		''' FetchList. The single-table queries in this class do not join Debtor. The getter returns
		''' 0 when no debtor filter was set.
		''' </summary>
		Public Property DebtorId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue("[dbo].[Debtor]", "DebtorId", 0I)
			End Get
			Set(value As Integer)
				SetFilter("[dbo].[Debtor]", "DebtorId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Write-only. The list of supplier ids goes to the list overload of SetFilter together
		''' with the name SupplierIds, so there is no typed value to read back.
		''' </summary>
		Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As Generic.List(Of Integer)
			Set(value As Generic.List(Of Integer))
				SetFilter(ServiceInvoice.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
		End Property

		''' <summary>
		''' Key filter. OpenRecord, RecordExists, DeleteRecord and IsTimeStampCurrent use it with
		''' "=", and ValidateRecordUsingDatabase uses it with "&lt;&gt;" to exclude the record being
		''' saved.
		''' </summary>
		Public Property Id(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(ServiceInvoice.TABLE_NAME, ServiceInvoice.FieldNames.ServiceInvoiceId, 0I)
			End Get
			Set(value As Integer)
				SetFilter(ServiceInvoice.TABLE_NAME, ServiceInvoice.FieldNames.ServiceInvoiceId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters on DISPLAY_FIELDNAME, which holds the same text as
		''' FieldNames.ServiceInvoiceNumber. The comparison is against the stored value, which the
		''' property setter trims.
		''' </summary>
		Public Property ServiceInvoiceNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ServiceInvoice.TABLE_NAME, ServiceInvoice.DISPLAY_FIELDNAME, "")
			End Get
			Set(value As String)
				SetFilter(ServiceInvoice.TABLE_NAME, ServiceInvoice.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property InvoiceTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.InvoiceTypeId, 0I)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.InvoiceTypeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ServiceInvoiceStatusId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ServiceInvoiceStatusId, 0I)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceStatusId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ServiceInvoiceTemplateId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ServiceInvoiceTemplateId, 0I)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceTemplateId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property Comment(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.Comment, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.Comment, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property SupplierId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.SupplierId, 0I)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ReferenceId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ReferenceId, 0I)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ReferenceId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property PaymentTermsId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.PaymentTermsId, 0I)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PaymentTermsId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Date conditions are sent as DbType.DateTime, so an "=" test matches only the exact
		''' stored date and time. Generated invoices store Now or a packrun start time, so lookups
		''' by day use ServiceInvoiceDateRangeSet instead.
		''' </summary>
		Public Property ServiceInvoiceDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ServiceInvoiceDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Records a from/to pair on ServiceInvoiceDate through the base SetDateRange. The
		''' daily-charge generator passes StartOfDay and EndOfDay of one date to find that day's
		''' invoice whatever its time part.
		''' </summary>
		Public Sub ServiceInvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.ServiceInvoiceDate, fromDate, toDate)
		End Sub

		''' <summary>
		''' Target of the default condition added by the constructor. The By-key helpers further
		''' down set it with "&gt;=" from their deletedDate argument.
		''' </summary>
		Public Property DeletedDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		''' <summary>
		''' Binary comparison of the row version. IsTimeStampCurrent pairs it with the Id filter to
		''' check that the loaded version is still the stored one. The getter's default is a Nothing
		''' byte array.
		''' </summary>
		Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
			End Get
			Set(value As Byte())
				SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Exported and Emailed are Boolean flags sent as DbType.Boolean.
		''' RecordCountExportedByPackrunId filters with Exported = True.
		''' </summary>
		Public Property Exported(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.Exported, False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property Emailed(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.Emailed, False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.Emailed, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property CurrencyId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.CurrencyId, 0I)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ExchangeRate(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ExchangeRate, 0D)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.ExchangeRate, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property ExportedFileName(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ExportedFileName, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.ExportedFileName, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ExportedDateTime(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ExportedDateTime, Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.ExportedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub ExportedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.ExportedDateTime, fromDate, toDate)
		End Sub

		''' <summary>
		''' CreateCustomerServiceInvoice uses this filter, together with ReferenceId and
		''' InvoiceTypeId, to find an existing customer invoice when regenerating.
		''' </summary>
		Public Property CustomerId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.CustomerId, 0I)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
			End Set
		End Property

	End Class

	''' <summary>
	''' Returning False keeps this type out of the base class's generic editing UI.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Returns the invoice number through UniqueDescription, so anything that formats the object as
	''' text shows its number.
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Returns the invoice number as text.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim sb As System.Text.StringBuilder = New System.Text.StringBuilder
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(ServiceInvoiceNumber)
			Return sb.ToString
		End Get
	End Property

	''' <summary>
	''' FindMember and DisplayMember both name the number column. PrimaryKeyFieldName and
	''' ValueMember name the key, and these are the same two columns the combo list exposes as ID
	''' and Number.
	''' </summary>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return ServiceInvoice.DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return FieldNames.ServiceInvoiceId
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return FieldNames.ServiceInvoiceId
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember As String
		Get
			Return ServiceInvoice.DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	''' Gives base-class code the bracketed table name without it knowing the concrete type.
	''' </summary>
	Public Overrides ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated()
		End Get
	End Property

	''' <summary>
	''' Key accessor used by saves, deletes and the navigation code. A DBNull key reads as a boxed
	''' Integer 0, so CInt(ID) works on a row whose key was cleared. The setter stores DBNull for
	''' Nothing or DBNull and the value otherwise: ID = Nothing stores DBNull, and ID then reads 0.
	''' </summary>
	Overrides Property ID As Object
		Get
			If System.DBNull.Value.Equals(mDataRow(FieldNames.ServiceInvoiceId)) Then Return 0
			Return mDataRow(FieldNames.ServiceInvoiceId)
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse System.DBNull.Value.Equals(value) Then
				mDataRow(FieldNames.ServiceInvoiceId) = DBNull.Value
			Else
				mDataRow(FieldNames.ServiceInvoiceId) = value
			End If
		End Set
	End Property

	''' <summary>
	''' Invoice number, limited to 20 characters and required by the attributes. ValidateRecord
	''' checks it is not empty and ValidateRecordUsingDatabase checks it is unique. SaveRecord
	''' replaces an empty value, or the text ***NEW***, with the next number from the registry. The
	''' getter uses CStr, which cannot convert DBNull, so the column must hold a string; the
	''' empty-string default in mDataTableInit provides one for rows built from that table.
	''' </summary>
	<DisplayName("Number")>
	<RadPropertyKey(ServiceInvoice.TABLE_NAME, ServiceInvoice.DISPLAY_FIELDNAME)>
	<StringLength(20)>
	<Required(ErrorMessage:="Number is required")>
	Public Property ServiceInvoiceNumber() As String
		Get
			Return CStr(mDataRow(ServiceInvoice.FieldNames.ServiceInvoiceNumber))
		End Get
		Set(ByVal value As String)
			' Trim removes leading and trailing spaces and turns Nothing into an empty string. So
			' " 1045 " is stored as "1045", and setting Nothing stores "", which SaveRecord then
			' treats as a request for a new number.
			mDataRow(ServiceInvoice.FieldNames.ServiceInvoiceNumber) = Trim(value)
		End Set
	End Property

	''' <summary>
	''' Foreign key to the invoice type. New rows start at -1 from the column default,
	''' ValidateRecord rejects only 0, and the InvoiceType property treats -1 as no related record.
	''' Generated invoices store a ServiceInvoiceTypeIndex value here, and FetchList's Reference
	''' column and the by-reference count helpers depend on it.
	''' </summary>
	<DisplayName("Invoice Type")>
	<RadPropertyKey(TABLE_NAME, FieldNames.InvoiceTypeId)>
	<Required(ErrorMessage:="Invoice Type is required")>
	<UIHint("DDLServiceInvoiceTypes")>
	<RadListFilter(True)>
	Public Property InvoiceTypeId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.InvoiceTypeId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.InvoiceTypeId) = value
		End Set
	End Property

	''' <summary>
	''' Returns the invoice-type object for InvoiceTypeId, loading it only when the key has changed.
	''' The first access creates the object inside this object's transaction and calls AddNew on it.
	''' After that, if its ID differs from InvoiceTypeId, a key of -1 resets it with AddNew and any
	''' other key opens that record. With InvoiceTypeId 5 and a cached ID of 0, the first call runs
	''' OpenRecord(5); later calls with the key still 5 return the cached object without a query.
	''' </summary>
	Public ReadOnly Property InvoiceType As ServiceInvoiceType
		Get
			If _invoiceType Is Nothing Then
				_invoiceType = New ServiceInvoiceType(mSysArgs, mDbTransaction)
				_invoiceType.AddNew()
			End If
			With _invoiceType
				' CInt is needed because ID is typed Object.
				If CInt(.ID) <> Me.InvoiceTypeId Then
					If Me.InvoiceTypeId = -1 Then
						.AddNew()
					Else
						Dim resultm As IMethodResult = .OpenRecord(Me.InvoiceTypeId)
						If resultm.Result = IMethodResult.MethodResultStatus.Success Then
						Else
							' The cache is cleared before throwing, so the next access starts from
							' a new object instead of one left half-loaded. The With block still
							' holds its own reference, so .ClassNameAsWords in the message reads
							' the discarded object.
							_invoiceType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultm.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _invoiceType
		End Get
	End Property

	''' <summary>
	''' Foreign key to the invoice status. Generated invoices are set to Open, except packrun
	''' invoices, which are created as Finalised. FinaliseInvoices writes whatever status it is
	''' given.
	''' </summary>
	<DisplayName("Status")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceStatusId)>
	<Required(ErrorMessage:="Status is required")>
	<UIHint("DDLServiceInvoiceStatuss")>
	<RadListFilter(True)>
	Public Property ServiceInvoiceStatusId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.ServiceInvoiceStatusId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.ServiceInvoiceStatusId) = value
		End Set
	End Property

	''' <summary>
	''' Same key-tracking cache as InvoiceType, keyed by ServiceInvoiceStatusId. A failed open
	''' clears the cache and throws ApplicationException.
	''' </summary>
	Public ReadOnly Property ServiceInvoiceStatus As ServiceInvoiceStatus
		Get
			If _serviceInvoiceStatus Is Nothing Then
				_serviceInvoiceStatus = New ServiceInvoiceStatus(mSysArgs, mDbTransaction)
				_serviceInvoiceStatus.AddNew()
			End If
			With _serviceInvoiceStatus
				If CInt(.ID) <> Me.ServiceInvoiceStatusId Then
					If Me.ServiceInvoiceStatusId = -1 Then
						.AddNew()
					Else
						Dim resultm As IMethodResult = .OpenRecord(Me.ServiceInvoiceStatusId)
						If resultm.Result = IMethodResult.MethodResultStatus.Success Then
						Else
							_serviceInvoiceStatus = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultm.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _serviceInvoiceStatus
		End Get
	End Property

	''' <summary>
	''' Template the invoice's lines were generated from. ProcessSupplierInvoices stores -1 when the
	''' supplier's default-template lookup returns status 2. The daily and customer generators copy
	''' it from the template default they open.
	''' </summary>
	<DisplayName("Template")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceTemplateId)>
	<Required(ErrorMessage:="Template is required")>
	<UIHint("DDLServiceInvoiceTemplates")>
	<RadListFilter(True)>
	Public Property ServiceInvoiceTemplateId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.ServiceInvoiceTemplateId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.ServiceInvoiceTemplateId) = value
		End Set
	End Property

	''' <summary>
	''' Same key-tracking cache as InvoiceType, keyed by ServiceInvoiceTemplateId, so a stored -1
	''' gives a template object reset with AddNew rather than a query.
	''' </summary>
	Public ReadOnly Property ServiceInvoiceTemplate As ServiceInvoiceTemplate
		Get
			If _serviceInvoiceTemplate Is Nothing Then
				_serviceInvoiceTemplate = New ServiceInvoiceTemplate(mSysArgs, mDbTransaction)
				_serviceInvoiceTemplate.AddNew()
			End If
			With _serviceInvoiceTemplate
				If CInt(.ID) <> Me.ServiceInvoiceTemplateId Then
					If Me.ServiceInvoiceTemplateId = -1 Then
						.AddNew()
					Else
						Dim resultm As IMethodResult = .OpenRecord(Me.ServiceInvoiceTemplateId)
						If resultm.Result = IMethodResult.MethodResultStatus.Success Then
						Else
							_serviceInvoiceTemplate = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultm.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _serviceInvoiceTemplate
		End Get
	End Property

	''' <summary>
	''' Free-text comment, trimmed by the setter. The generators reset it to an empty string on
	''' every pass.
	''' </summary>
	<DisplayName("Comment")>
	<RadPropertyKey(TABLE_NAME, FieldNames.Comment)>
	<DataType(DataType.MultilineText)>
	Public Property Comment() As String
		Get
			Return CStr(mDataRow(FieldNames.Comment))
		End Get
		Set(ByVal value As String)
			mDataRow(FieldNames.Comment) = Trim(value)
		End Set
	End Property

	''' <summary>
	''' Foreign key to the supplier. Supplier-generated invoices set it and customer invoices set
	''' -1. ValidateRecord rejects only 0.
	''' </summary>
	<DisplayName("Supplier")>
	<RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)>
	<Required(ErrorMessage:="Supplier is required")>
	<UIHint("DDLSuppliers")>
	<RadListFilter(True)>
	Public Property SupplierId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.SupplierId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.SupplierId) = value
		End Set
	End Property

	''' <summary>
	''' Same key-tracking cache as InvoiceType, keyed by SupplierId. ProcessSupplierInvoices reads
	''' PaymentTermsId through it when no default template is found, which opens the supplier inside
	''' the generation transaction.
	''' </summary>
	Public ReadOnly Property Supplier As Supplier
		Get
			If _supplier Is Nothing Then
				_supplier = New Supplier(mSysArgs, mDbTransaction)
				_supplier.AddNew()
			End If
			With _supplier
				If CInt(.ID) <> Me.SupplierId Then
					If Me.SupplierId = -1 Then
						.AddNew()
					Else
						Dim resultm As IMethodResult = .OpenRecord(Me.SupplierId)
						If resultm.Result = IMethodResult.MethodResultStatus.Success Then
						Else
							_supplier = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultm.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _supplier
		End Get
	End Property

	''' <summary>
	''' Id of the source document; which table it points to depends on InvoiceTypeId. The generators
	''' store a despatch id for service invoices, an inwards receipt id for inwards invoices, a
	''' packrun id for packrun invoices and -1 for daily-charge invoices. FetchList left-joins all
	''' three source tables on this value and picks the matching reference text with a CASE on
	''' InvoiceTypeId. Because the target table varies there is no navigation property, and new rows
	''' default to 0.
	''' </summary>
	<DisplayName("Reference")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ReferenceId)>
	Public Property ReferenceId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.ReferenceId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.ReferenceId) = value
		End Set
	End Property

	''' <summary>
	''' Foreign key to payment terms. During generation it comes from the chosen template or from
	''' the supplier, or from the registry default when it is still -1.
	''' </summary>
	<DisplayName("Payment Terms")>
	<RadPropertyKey(TABLE_NAME, FieldNames.PaymentTermsId)>
	<Required(ErrorMessage:="Payment Terms is required")>
	<UIHint("DDLPaymentTermss")>
	<RadListFilter(True)>
	Public Property PaymentTermsId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.PaymentTermsId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.PaymentTermsId) = value
		End Set
	End Property

	''' <summary>
	''' Same key-tracking cache as InvoiceType, keyed by PaymentTermsId.
	''' </summary>
	Public ReadOnly Property PaymentTerms As PaymentTerms
		Get
			If _paymentTerms Is Nothing Then
				_paymentTerms = New PaymentTerms(mSysArgs, mDbTransaction)
				_paymentTerms.AddNew()
			End If
			With _paymentTerms
				If CInt(.ID) <> Me.PaymentTermsId Then
					If Me.PaymentTermsId = -1 Then
						.AddNew()
					Else
						Dim resultm As IMethodResult = .OpenRecord(Me.PaymentTermsId)
						If resultm.Result = IMethodResult.MethodResultStatus.Success Then
						Else
							_paymentTerms = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultm.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _paymentTerms
		End Get
	End Property

	''' <summary>
	''' Invoice date. The column default is Constants.EmptyDateValue, which ValidateRecord treats as
	''' missing. The display format shows only day, month and two-digit year, while the stored value
	''' keeps its time part, such as the Now assigned by the generators.
	''' </summary>
	<DisplayName("Invoice Date")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceDate)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(ErrorMessage:="Invoice Date is required")>
	<RadListFilter(True)>
	Public Property ServiceInvoiceDate() As Date
		Get
			Return CDate(mDataRow(FieldNames.ServiceInvoiceDate))
		End Get
		Set(ByVal value As Date)
			mDataRow(FieldNames.ServiceInvoiceDate) = value
		End Set
	End Property

	''' <summary>
	''' Soft-delete marker. AddNew stores Constants.EmptyDateValue, and both this setter and
	''' RecordData derive RecordIsDeleted from whether the value differs from it. DeleteRecord
	''' compares it with the server date to decide whether the record is already deleted.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return CDate(mDataRow(FieldNames.DeletedDate))
		End Get
		Set(ByVal value As Date)
			' A Date cannot be Nothing, so this compares against the default Date value. Assigning
			' Nothing therefore stores EmptyDateValue and marks the record as not deleted.
			If value = Nothing Then value = Constants.EmptyDateValue
			Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	''' <summary>
	''' Read-only creation time. AddNew sets it in memory, but the INSERT does not list this column,
	''' so the value seen after a reload is whatever the database row holds. A DBNull column reads
	''' as Nothing, which is the default Date.
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			If DBNull.Value.Equals(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
			Return CDate(mDataRow(FieldNames.CreatedDateTime))
		End Get
	End Property

	''' <summary>
	''' Row version for optimistic concurrency. It is loaded with the row and sent as an
	''' input-output parameter on UPDATE so the WHERE clause can compare it. After each successful
	''' save it is replaced with the value the database returns. The hidden-input hint keeps it in
	''' web forms, and a DBNull column reads as Nothing.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If DBNull.Value.Equals(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
			Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
		End Get
		Set(ByVal value() As Byte)
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

	''' <summary>
	''' Marks that the invoice has been exported. CreateDailySupplierServiceInvoices asks for
	''' confirmation before regenerating an invoice that has Exported or Emailed set.
	''' </summary>
	<DisplayName("Exported")>
	<RadPropertyKey(TABLE_NAME, FieldNames.Exported)>
	<UIHint("CheckBox")>
	<RadListFilter(True)>
	Public Property Exported() As Boolean
		Get
			Return CBool(mDataRow(FieldNames.Exported))
		End Get
		Set(ByVal value As Boolean)
			mDataRow(FieldNames.Exported) = value
		End Set
	End Property

	<DisplayName("Emailed")>
	<RadPropertyKey(TABLE_NAME, FieldNames.Emailed)>
	<UIHint("CheckBox")>
	<RadListFilter(True)>
	Public Property Emailed() As Boolean
		Get
			Return CBool(mDataRow(FieldNames.Emailed))
		End Get
		Set(ByVal value As Boolean)
			mDataRow(FieldNames.Emailed) = value
		End Set
	End Property

	''' <summary>
	''' Foreign key to the currency. The generators store the registry's default currency when forex
	''' is in use and -1 otherwise. ValidateRecord rejects only 0.
	''' </summary>
	<DisplayName("Currency")>
	<RadPropertyKey(TABLE_NAME, FieldNames.CurrencyId)>
	<Required(ErrorMessage:="Currency is required")>
	<UIHint("DDLCurrencys")>
	<RadListFilter(True)>
	Public Property CurrencyId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.CurrencyId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.CurrencyId) = value
		End Set
	End Property

	''' <summary>
	''' Same key-tracking cache as InvoiceType, keyed by CurrencyId.
	''' </summary>
	Public ReadOnly Property Currency As Currency
		Get
			If _currency Is Nothing Then
				_currency = New Currency(mSysArgs, mDbTransaction)
				_currency.AddNew()
			End If
			With _currency
				If CInt(.ID) <> Me.CurrencyId Then
					If Me.CurrencyId = -1 Then
						.AddNew()
					Else
						Dim resultm As IMethodResult = .OpenRecord(Me.CurrencyId)
						If resultm.Result = IMethodResult.MethodResultStatus.Success Then
						Else
							_currency = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultm.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _currency
		End Get
	End Property

	''' <summary>
	''' Rate stored with the invoice. The column default is 0 and ValidateRecord rejects 0, so a new
	''' invoice needs a rate before it can be saved. The generators take it from
	''' Currency.GetCurrentExchangeRate for the chosen currency at the current time.
	''' </summary>
	<DisplayName("Exchange Rate")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ExchangeRate)>
	<StringLength(12)>
	<Required(ErrorMessage:="Exchange Rate is required")>
	Public Property ExchangeRate() As Decimal
		Get
			Return CDec(mDataRow(FieldNames.ExchangeRate))
		End Get
		Set(ByVal value As Decimal)
			mDataRow(FieldNames.ExchangeRate) = value
		End Set
	End Property

	''' <summary>
	''' Name of the export file, trimmed like the other strings and limited to 50 characters by the
	''' attribute.
	''' </summary>
	<DisplayName("Exported File Name")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ExportedFileName)>
	<StringLength(50)>
	Public Property ExportedFileName() As String
		Get
			Return CStr(mDataRow(FieldNames.ExportedFileName))
		End Get
		Set(ByVal value As String)
			mDataRow(FieldNames.ExportedFileName) = Trim(value)
		End Set
	End Property

	''' <summary>
	''' Time of the export. It defaults to Constants.EmptyDateValue for new rows.
	''' </summary>
	<DisplayName("Exported Date Time")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ExportedDateTime)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property ExportedDateTime() As Date
		Get
			Return CDate(mDataRow(FieldNames.ExportedDateTime))
		End Get
		Set(ByVal value As Date)
			mDataRow(FieldNames.ExportedDateTime) = value
		End Set
	End Property

	''' <summary>
	''' Foreign key to the customer. AddNew sets -1 and supplier invoices keep it at -1, while
	''' customer invoices set SupplierId to -1 instead. FetchList inner-joins both tables and takes
	''' the debtor from the customer side when SupplierId is -1.
	''' </summary>
	<DisplayName("Customer")>
	<RadPropertyKey(TABLE_NAME, FieldNames.CustomerId)>
	<Required(ErrorMessage:="Customer is required")>
	<UIHint("DDLCustomers")>
	<RadListFilter(True)>
	Public Property CustomerId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.CustomerId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.CustomerId) = value
		End Set
	End Property

	''' <summary>
	''' Same key-tracking cache as InvoiceType, keyed by CustomerId. After AddNew the key is -1, so
	''' the property returns a customer object reset with AddNew.
	''' </summary>
	Public ReadOnly Property Customer As Customer
		Get
			If _customer Is Nothing Then
				_customer = New Customer(mSysArgs, mDbTransaction)
				_customer.AddNew()
			End If
			With _customer
				If CInt(.ID) <> Me.CustomerId Then
					If Me.CustomerId = -1 Then
						.AddNew()
					Else
						Dim resultm As IMethodResult = .OpenRecord(Me.CustomerId)
						If resultm.Result = IMethodResult.MethodResultStatus.Success Then
						Else
							_customer = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultm.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _customer
		End Get
	End Property

	''' <summary>
	''' Queries the lines on each access rather than caching them, passing the current ID and
	''' Date.Now as the deleted-date argument. An unsaved invoice asks for the lines of invoice 0.
	''' </summary>
	Public ReadOnly Property ServiceInvoiceLines As System.Collections.Generic.List(Of ServiceInvoiceLine)
		Get
			Dim obj As New ServiceInvoiceLine(mSysArgs, mDbTransaction)
			Return obj.ListAsServiceInvoiceLinesByServiceInvoiceId(CInt(ID), Date.Now)

		End Get
	End Property

	''' <summary>
	''' Starts a new record. mbIsNew makes the next SaveRecord insert, OldId 0 means there is no
	''' stored row to update, and CreateDataRow supplies the new row. The related-object caches are
	''' left as they are, because each navigation property reloads when its key no longer matches.
	''' </summary>
	Overrides Sub AddNew()
		mbIsNew = True
		Me.OldId = 0
		Me.RecordIsDeleted = False
		mDataRow = CreateDataRow()
		' Creation time and the empty deleted date are written explicitly, and CustomerId is set
		' to -1 through the property.
		mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now
		mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
		Me.CustomerId = -1
	End Sub

	''' <summary>
	''' Turns the loaded record into an unsaved copy. Every column value stays, the key becomes 0
	''' and the next SaveRecord inserts. The number is kept as well, so the copy fails the
	''' uniqueness check unless the number is changed or cleared; a cleared number makes SaveRecord
	''' assign the next registry number.
	''' </summary>
	Overrides Sub Clone()
		mbIsNew = True
		Me.OldId = 0
		mDataRow(FieldNames.ServiceInvoiceId) = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Checks a single key. DBNull returns False without a query. Other values go through CInt, so
	''' Nothing becomes 0 and the string "12" becomes 12, while non-numeric text throws
	''' InvalidCastException. The filter is cleared before the Id condition is set.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If System.DBNull.Value.Equals(value) Then Return False
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return Me.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Builds an empty template row from a new instance's DataTable and lets the base class fill
	''' the caller's row using the column names from ToArray.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim newDataRow As DataRow = New ServiceInvoice(mSysArgs, mDbTransaction).mDataTable.NewRow
		MyBase.InitDataRow(dataRow, newDataRow, ServiceInvoice.FieldNames.ToArray)
	End Sub


	''' <summary>
	''' Looks up a key through the base class's generic code lookup and returns it as Integer.
	''' </summary>
	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function


	Public Overrides Function GetFieldNames() As String()
		Return ServiceInvoice.FieldNames.ToArray
	End Function

	''' <summary>
	''' Opens one invoice by key. A key of 0, which is what a new record's ID holds, returns
	''' NotFound before any query. Other values go through CInt into a cleared filter with only the
	''' Id condition, and the base then loads the row.
	''' </summary>
	Public Overrides Function OpenRecord(value As Object) As IMethodResult
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to open record where Id has not been specified.")
		End If
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Routes every filter-based open of this type through one place; it only calls the base.
	''' </summary>
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Opens the invoice whose stored number equals the argument exactly. The property setter trims
	''' stored numbers, so pass a trimmed value.
	''' </summary>
	Public Function OpenRecordByServiceInvoiceNumber(serviceInvoiceNumber As String) As IMethodResult
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ServiceInvoiceNumber = serviceInvoiceNumber
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Uses the same exact-number filter as OpenRecordByServiceInvoiceNumber, but only answers
	''' whether a row exists.
	''' </summary>
	Public Function RecordExistsForServiceInvoiceNumber(serviceInvoiceNumber As String) As Boolean
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ServiceInvoiceNumber = serviceInvoiceNumber
		End With
		Return RecordExists(filterArgs)

	End Function


	''' <summary>
	''' Parameterless overload that FinaliseInvoices, ReActivateRecord and the generators call; the
	''' base class handles it.
	''' </summary>
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Saves through DalvaVanProvider for WCF and Online clients. For other clients it validates
	''' and writes locally using mDbTransaction, with optimistic concurrency on ConcurTimeStamp.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

		' Result object filled in only on the local path; the remote branch builds its own.
		Dim results As IMethodResult = New MethodResult
		' The action is decided first because mbIsNew is cleared once an insert succeeds. Both the
		' audit entry and the broadcast need Add for a new row and Changed for an update.
		Dim zalbeRexAction As IObjectEvents.zalbeRexAction

		If mbIsNew Then
			zalbeRexAction = IObjectEvents.zalbeRexAction.Add
		Else
			zalbeRexAction = IObjectEvents.zalbeRexAction.Changed
		End If

		' Allocates a number when the record has none or still carries the ***NEW*** placeholder:
		' it takes the registry's next value and then increments it. With NextServiceInvoiceNumber
		' at 1045 the invoice becomes "1045" and the registry moves to 1046. This runs before the
		' client-type branch and before validation, so the counter advances for remote saves and
		' for saves that then return validation errors.
		If ServiceInvoiceNumber = "" OrElse ServiceInvoiceNumber = "***NEW***" Then
			ServiceInvoiceNumber = Registry.AppReg(mSysArgs).NextServiceInvoiceNumber.ToString
			Registry.AppReg(mSysArgs).NextServiceInvoiceNumber += 1
		End If

		' Remote clients pass the whole object to the provider, and none of the local validation,
		' SQL or audit runs. Events are broadcast only when the provider reports success, and a
		' failure comes back as GeneralFailure with the provider's error text.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.Online
				Dim results2 As IMethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, results2.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(zalbeRexAction, ID)
					End If
					results2.Result = IMethodResult.MethodResultStatus.Success
				Else
					results2.Result = IMethodResult.MethodResultStatus.GeneralFailure
				End If
				Return results2
		End Select

		Dim validateErrors As System.Collections.Generic.List(Of IValidateRecordResult)
		' Reset here and set again only when the UPDATE below matches no row, so the flag
		' describes the latest attempt.
		Me.ReOpenRequired = False
		' Field checks run in memory first. The database checks then add duplicate-number and
		' stale-row errors to the same list, so the caller sees every problem in one result.
		validateErrors = Me.ValidateRecord()
		ValidateRecordUsingDatabase(validateErrors)
		If validateErrors.Count > 0 Then
			Return New MethodResult(validateErrors)
		End If


		' Nothing to write, so success is returned without running SQL, auditing or broadcasting.
		If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Try

			' Builds the INSERT or UPDATE with all its parameters. mbIsNew is passed so the
			' statement and the direction of the row-version parameter agree.
			Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

			Dim myCount As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

			' The UPDATE matches on both key and row version, so 0 rows means the row was changed
			' or removed since it was loaded. NoRows is returned and ReOpenRequired tells the
			' caller to reload before retrying. The row keeps its pending changes.
			If myCount = 0 Then
				Me.ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.NoRows)
			End If

			' The new identity comes back through the ReturnId output parameter, which
			' SCOPE_IDENTITY fills in the INSERT batch.
			If mbIsNew Then
				mDataRow(FieldNames.ServiceInvoiceId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
			End If

			' Copies the row version the database now holds, so the next UPDATE's WHERE clause and
			' IsTimeStampCurrent compare against the current value.
			If "ConcurTimeStamp".Length > 0 Then
				mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
			End If

			' The audit runs before AcceptChanges, while the DataRow still carries both its
			' original and its proposed values.
			SaveRecordAudit(zalbeRexAction)
			' AcceptChanges makes the saved values the row's original values and returns its
			' RowState to Unchanged.
			mDataRow.AcceptChanges()

			If broadCastEvents Then
				Broadcast(zalbeRexAction, ID)
			End If

			' OldId must follow the saved key: the UPDATE command uses it as WhereId and
			' IsTimeStampCurrent filters on it. After an insert, the next save therefore targets
			' the new row.
			Me.OldId = ID
			mbIsNew = False

			results.Result = IMethodResult.MethodResultStatus.Success


		Catch ex As Exception

			' Any exception, including a database error from the command, is returned as an error
			' result rather than thrown.
			results = New MethodResult("Error Saving Service Invoice", ex)

		End Try

		Return results

	End Function

	''' <summary>
	''' Remote clients hand the checked and unchecked values to the provider. Locally, each value in
	''' unCheckedValues is converted with CInt and used as an invoice key. When that invoice exists,
	''' EnforceDelete is set on this object and the invoice is deleted through
	''' DeleteRecordsByFilterArguments without broadcasting and with warnings ignored. The first
	''' failing delete result is returned.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.Online
				Dim results As IMethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, results.ErrorMessage) Then
					results.Result = IMethodResult.MethodResultStatus.Success
				Else
					results.Result = IMethodResult.MethodResultStatus.GeneralFailure
				End If
				Return results
		End Select


		Dim dfFilterArgs As ServiceInvoice.FilterArguments
		Dim myCheckedValue As Integer
		Dim myParentId As Integer = CInt(parentId)

		dfFilterArgs = New ServiceInvoice.FilterArguments

		With dfFilterArgs
			For i As Integer = 0 To checkedValues.Length - 1
				myCheckedValue = CInt(checkedValues(i))
				.ClearFilterParameters()
				If RecordExists(dfFilterArgs) = False Then
					AddNew()
					Dim methodResult As IMethodResult = SaveRecord(False)
					If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult
				End If
			Next

			For i As Integer = 0 To unCheckedValues.Length - 1
				myCheckedValue = CInt(unCheckedValues(i))
				.ClearFilterParameters()
				.Id = myCheckedValue
				If RecordExists(dfFilterArgs) Then
					' EnforceDelete stays True on this object after the loop, so later deletes
					' through the same instance are enforced as well.
					EnforceDelete = True
					Dim methodResult As IMethodResult = DeleteRecordsByFilterArguments(dfFilterArgs, False, True)
					If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult
				End If
			Next

		End With


		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

	End Function

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property


	''' <summary>
	''' Chooses the statement text from mbIsNew and the row-version parameter direction from
	''' bIsInsert. SaveRecord passes mbIsNew for both, and the two must agree: an INSERT only reads
	''' the version back, while an UPDATE also sends it.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

		Dim myDbCommand As DbCommand

		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand

	End Function

	''' <summary>
	''' Builds the INSERT for the 17 writable columns. It leaves out the identity key,
	''' CreatedDateTime and ConcurTimeStamp. Each value placeholder is @ plus the column name,
	''' matching the parameter names added in SaveRecordDbCommandCreateAddParameters, so the column
	''' list, the value list and the parameters must change together.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

		Dim sqlInsert As New System.Text.StringBuilder
		sqlInsert.Append("INSERT INTO [dbo].[ServiceInvoice](")
		sqlInsert.Append(FieldNames.ServiceInvoiceNumber)
		sqlInsert.Append(", " & FieldNames.InvoiceTypeId)
		sqlInsert.Append(", " & FieldNames.ServiceInvoiceStatusId)
		sqlInsert.Append(", " & FieldNames.ServiceInvoiceTemplateId)
		sqlInsert.Append(", " & FieldNames.Comment)
		sqlInsert.Append(", " & FieldNames.SupplierId)
		sqlInsert.Append(", " & FieldNames.ReferenceId)
		sqlInsert.Append(", " & FieldNames.PaymentTermsId)
		sqlInsert.Append(", " & FieldNames.ServiceInvoiceDate)
		sqlInsert.Append(", " & FieldNames.DeletedDate)
		sqlInsert.Append(", " & FieldNames.Exported)
		sqlInsert.Append(", " & FieldNames.Emailed)
		sqlInsert.Append(", " & FieldNames.CurrencyId)
		sqlInsert.Append(", " & FieldNames.ExchangeRate)
		sqlInsert.Append(", " & FieldNames.ExportedFileName)
		sqlInsert.Append(", " & FieldNames.ExportedDateTime)
		sqlInsert.Append(", " & FieldNames.CustomerId)
		sqlInsert.Append(") VALUES(")
		sqlInsert.Append(" @" & FieldNames.ServiceInvoiceNumber)
		sqlInsert.Append(", @" & FieldNames.InvoiceTypeId)
		sqlInsert.Append(", @" & FieldNames.ServiceInvoiceStatusId)
		sqlInsert.Append(", @" & FieldNames.ServiceInvoiceTemplateId)
		sqlInsert.Append(", @" & FieldNames.Comment)
		sqlInsert.Append(", @" & FieldNames.SupplierId)
		sqlInsert.Append(", @" & FieldNames.ReferenceId)
		sqlInsert.Append(", @" & FieldNames.PaymentTermsId)
		sqlInsert.Append(", @" & FieldNames.ServiceInvoiceDate)
		sqlInsert.Append(", @" & FieldNames.DeletedDate)
		sqlInsert.Append(", @" & FieldNames.Exported)
		sqlInsert.Append(", @" & FieldNames.Emailed)
		sqlInsert.Append(", @" & FieldNames.CurrencyId)
		sqlInsert.Append(", @" & FieldNames.ExchangeRate)
		sqlInsert.Append(", @" & FieldNames.ExportedFileName)
		sqlInsert.Append(", @" & FieldNames.ExportedDateTime)
		sqlInsert.Append(", @" & FieldNames.CustomerId)
		' The trailing SELECT in the same batch returns the new key and the new row's version
		' through output parameters. SCOPE_IDENTITY gives the identity created in this batch's
		' scope, not one created by a trigger.
		sqlInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoice] WHERE ServiceInvoiceId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sqlInsert.ToString)

	End Function

	''' <summary>
	''' Builds the UPDATE. The SET list comes from the base SaveRecordUpdateSQLGet, and the row must
	''' match both OldId and the row version this object loaded, so a concurrent change makes the
	''' statement affect 0 rows. The trailing SELECT reads back the new version and copies the key
	''' into ReturnId.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		Dim sqlUpdate As New System.Text.StringBuilder
		sqlUpdate.Append("UPDATE [dbo].[ServiceInvoice] SET ")
		sqlUpdate.Append(SaveRecordUpdateSQLGet)
		sqlUpdate.Append(" WHERE ServiceInvoiceId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoice] WHERE ServiceInvoiceId=@WhereId")
		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlUpdate.ToString)
		' WhereId is OldId rather than the current ID column, so the statement targets the row as
		' it was loaded or last saved.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand

	End Function


	''' <summary>
	''' Adds one input parameter per writable column from the typed property getters, then the
	''' row-version and ReturnId outputs. The row-version parameter is added directly on the
	''' SqlCommand because it needs SqlDbType.Binary with size 14 and an explicit direction. This
	''' path therefore requires the Enterprise Library database to create SQL Server commands; any
	''' other command type makes the CType throw InvalidCastException.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

		myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceNumber, DbType.String, ServiceInvoiceNumber)
		myDb.AddInParameter(myDbCommand, FieldNames.InvoiceTypeId, DbType.Int32, InvoiceTypeId)
		myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceStatusId, DbType.Int32, ServiceInvoiceStatusId)
		myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceTemplateId, DbType.Int32, ServiceInvoiceTemplateId)
		myDb.AddInParameter(myDbCommand, FieldNames.Comment, DbType.String, Comment)
		myDb.AddInParameter(myDbCommand, FieldNames.SupplierId, DbType.Int32, SupplierId)
		myDb.AddInParameter(myDbCommand, FieldNames.ReferenceId, DbType.Int32, ReferenceId)
		myDb.AddInParameter(myDbCommand, FieldNames.PaymentTermsId, DbType.Int32, PaymentTermsId)
		myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceDate, DbType.DateTime, ServiceInvoiceDate)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, FieldNames.Exported, DbType.Boolean, Exported)
		myDb.AddInParameter(myDbCommand, FieldNames.Emailed, DbType.Boolean, Emailed)
		myDb.AddInParameter(myDbCommand, FieldNames.CurrencyId, DbType.Int32, CurrencyId)
		myDb.AddInParameter(myDbCommand, FieldNames.ExchangeRate, DbType.Decimal, ExchangeRate)
		myDb.AddInParameter(myDbCommand, FieldNames.ExportedFileName, DbType.String, ExportedFileName)
		myDb.AddInParameter(myDbCommand, FieldNames.ExportedDateTime, DbType.DateTime, ExportedDateTime)
		myDb.AddInParameter(myDbCommand, FieldNames.CustomerId, DbType.Int32, CustomerId)
		Dim myParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & "ConcurTimeStamp", SqlDbType.Binary, 14)
		' An INSERT only receives the new version. An UPDATE sends the loaded version for its
		' WHERE clause and receives the replacement in the same parameter.
		If bIsInsert Then
			myParameter.Direction = ParameterDirection.Output
		Else

			myParameter.Direction = ParameterDirection.InputOutput
			myParameter.Value = ConcurTimeStamp
		End If
		' ReturnId is an Int32 output of size 4 that both statements fill; only the insert path
		' reads it back.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub


	''' <summary>
	''' In-memory checks only: the number must not be empty, the required keys must not be 0, the
	''' invoice date must not be EmptyDateValue and the exchange rate must not be 0. The -1 defaults
	''' of new rows are not rejected here, and ReferenceId, Comment and the export fields are not
	''' checked. Each failure adds a result naming the column.
	''' </summary>
	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

		Dim errors As New System.Collections.Generic.List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(ServiceInvoiceNumber) Then errors.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceNumber, "Number must be specified."))
		If InvoiceTypeId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.InvoiceTypeId, "Invoice Type must be specified."))
		If ServiceInvoiceStatusId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceStatusId, "Status must be specified."))
		If ServiceInvoiceTemplateId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceTemplateId, "Template must be specified."))
		If SupplierId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.SupplierId, "Supplier must be specified."))
		If PaymentTermsId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PaymentTermsId, "Payment Terms must be specified."))
		If ServiceInvoiceDate = Constants.EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceDate, "Invoice Date must be specified."))
		If CurrencyId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.CurrencyId, "Currency must be specified."))
		If ExchangeRate = 0 Then errors.Add(New ValidateRecordResult(FieldNames.ExchangeRate, "Exchange Rate must be specified."))
		If CustomerId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.CustomerId, "Customer must be specified."))

		Return errors

	End Function

	''' <summary>
	''' Database checks, run by SaveRecord after ValidateRecord. The number test clears the filter
	''' first and excludes the record itself with Id &lt;&gt;. Saving number "1045" as invoice 12
	''' while invoice 7 already has "1045" gives a count of 1 and an error; a new record has ID 0,
	''' so "&lt;&gt; 0" excludes nothing. The row-version test follows.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))

		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ServiceInvoiceNumber = ServiceInvoiceNumber
			.Id("<>") = CInt(ID)
		End With
		If RecordCount(filterArgs) > 0 Then
			errors.Add(New ValidateRecordResult(ServiceInvoice.DISPLAY_FIELDNAME, "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
		End If

	End Sub

	''' <summary>
	''' Compares the in-memory ConcurTimeStamp with the stored row for OldId through the base
	''' overload, using a filter that is cleared and then given only those two conditions.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then Return True
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(OldId)
			.ConcurTimeStamp = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)
	End Function

	''' <summary>
	''' Removes the invoice after its lines and approvals. WCF and Online clients delegate the
	''' whole delete to DalvaVanProvider.
	''' </summary>
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		' value.Equals(0) is true only for a boxed Integer 0. A zero of another type, such as the
		' string "0", passes this check and is then caught by OpenRecord, whose CInt turns it into
		' 0 and returns NotFound.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.ServiceInvoiceId & " has not been specified.")
		End If

		Dim results As IMethodResult
		' Remote clients pass the key, ignoreWarnings and EnforceDelete to the provider. The local
		' checks, child deletes and audit below do not run for them.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.Online
				results = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, results.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
					End If
					results.Result = IMethodResult.MethodResultStatus.Success
				Else
					results.Result = IMethodResult.MethodResultStatus.GeneralFailure
				End If
				Return results
		End Select

		Try

			' Loads the record first so its DeletedDate and ID are available. DeleteChildren uses
			' Me.ID, which this open sets to the key being deleted.
			results = OpenRecord(value)

			' When the stored DeletedDate is earlier than the server date and EnforceDelete is
			' off, the method returns success without touching the database, so a second delete of
			' the same record changes nothing.
			If results.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If

			If results.Result <> IMethodResult.MethodResultStatus.Success Then Return results 'return method results: failure or not found

			' ignoreWarnings is passed as True, so the warning about existing lines does not block
			' the delete here.
			results = DeleteRecordOK(value, True)
			If results.Result <> IMethodResult.MethodResultStatus.Success Then Return results 'return method results: failure or not found

			' Lines and approvals are deleted first, so no rows referencing the invoice remain
			' when its own row goes. EnforceDelete is passed on to them.
			results = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If results.Result <> IMethodResult.MethodResultStatus.Success Then Return results 'return method results: failure or not found

			Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id = CInt(value)
			End With

			' The command comes from the base CreateDeleteDbCommand for a cleared filter on this
			' key. It runs in mDbTransaction, and its row count is not checked.
			Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
				Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
			End Using

			' After the delete the object is flagged as deleted, the deletion is audited and, when
			' requested, a Remove event is broadcast with the key.
			RecordIsDeleted = True

			DeleteRecordAudit()

			If broadCastEvents Then
				Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
			End If

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception

			'check if record can be deleted (Foreign Keys, etc.)

			If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
				Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			End If

			Return New MethodResult("Error Deleting 'Service Invoice' Record: " & ex.Message, ex)

		End Try

	End Function

	''' <summary>
	''' Checks whether a delete may go ahead. Remote clients ask the provider, and a refusal is
	''' reported as NotFound. Locally the only check counts the invoice's lines, with Date.Now as
	''' the deleted-date argument. With 3 lines and ignoreWarnings False the caller gets NotFound
	''' with a warning naming 3 records; with ignoreWarnings True it gets Success.
	''' </summary>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

		Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.NotFound)
		Dim className As String
		Dim classObject As BaseBusinessClass
		Dim recordCount As Integer

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.Online
				result = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.NotFound
				End If
				Return result
		End Select

		className = Me.ClassNameAsWords
		' Typed as BaseBusinessClass so its ClassNameAsWords can be used in the warning; it is
		' cast back to ServiceInvoiceLine for the count.
		classObject = New ServiceInvoiceLine(mSysArgs, mDbTransaction)

		recordCount = CType(classObject, ServiceInvoiceLine).RecordCountByServiceInvoiceId(CInt(value), Date.Now)
		If recordCount > 0 Then
			result.WarningMessage &= className & " is currently assigned to " & recordCount & " " & classObject.ClassNameAsWords & " record(s)." & System.Environment.NewLine
		End If

		If Len(result.ErrorMessage) > 0 Then
			Return result 'the default interface method sets it to be "Not Found"!
		ElseIf ignoreWarnings Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		ElseIf Len(result.WarningMessage) > 0 Then
			Return result 'the default interface method sets it to be "Not Found"!
		Else
			result.Result = IMethodResult.MethodResultStatus.Success
		End If

		Return result

	End Function


	''' <summary>
	''' Hands a new instance, built from mSysArgs alone without mDbTransaction, to the base
	''' implementation together with the ids and flags.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New ServiceInvoice(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Uses a new filter that keeps the constructor's default DeletedDate condition. It does not
	''' broadcast and does not ignore warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	''' <summary>
	''' Deletes the invoice's lines through ServiceInvoiceLine, then its approval rows in one bulk
	''' delete, passing EnforceDelete to both and stopping at the first failure. Any exception
	''' becomes an error result. DeleteRecord calls it right after OpenRecord has loaded the same
	''' key.
	''' </summary>
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		Try
			Dim childObject As BaseBusinessClass
			Dim results As IMethodResult

			childObject = New ServiceInvoiceLine(mSysArgs, mDbTransaction)
			CType(childObject, ServiceInvoiceLine).EnforceDelete = EnforceDelete
			results = CType(childObject, ServiceInvoiceLine).DeleteRecordsByServiceInvoiceId(CInt(value), broadCastEvents, ignoreWarnings)
			If results.Result <> IMethodResult.MethodResultStatus.Success Then Return results

			Dim approval = New InvoiceApproval(mSysArgs, mDbTransaction)
			approval.EnforceDelete = Me.EnforceDelete
			Dim invoiceApprovalFilterArgs = New InvoiceApproval.FilterArguments
			' Approvals are keyed by the general invoice-type enumeration and the invoice id. The
			' id comes from Me.ID, not from the value argument, which is why the caller opens the
			' record first.
			invoiceApprovalFilterArgs.InvoiceTypeId = BusinessObjects.InvoiceType.InvoiceTypeIndex.ServiceInvoice
			invoiceApprovalFilterArgs.InvoiceId = CInt(Me.ID)

			Dim result As IMethodResult = approval.BulkDeleteRecordsByFilterArguments(invoiceApprovalFilterArgs, Me.EnforceDelete)

			If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception

			Return New MethodResult("Error deleting child records for Service Invoice", ex)

		End Try

	End Function

	''' <summary>
	''' Shared starting point of the DeleteRecordsBy helpers. With EnforceDelete set, the new filter
	''' is cleared before use. Otherwise it keeps the constructor's default DeletedDate condition,
	''' and the caller's key condition is added to it.
	''' </summary>
	Private Function GetDeleteFilterArguments() As ServiceInvoice.FilterArguments

		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		If Me.EnforceDelete = True Then filterArgs.ClearFilterParameters()
		Return filterArgs

	End Function

	''' <summary>
	''' Each DeleteRecordsBy helper from here on adds one "=" condition on its column to that
	''' filter. It then hands the filter to the base DeleteRecordsByFilterArguments with the
	''' caller's broadcast and warning flags.
	''' </summary>
	Public Function DeleteRecordsByInvoiceTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.InvoiceTypeId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByServiceInvoiceStatusId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.ServiceInvoiceStatusId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByServiceInvoiceTemplateId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.ServiceInvoiceTemplateId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.SupplierId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByPaymentTermsId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.PaymentTermsId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByServiceInvoiceDate(value As Date, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.ServiceInvoiceDate("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByExported(value As Boolean, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.Exported("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByEmailed(value As Boolean, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.Emailed("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByCurrencyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.CurrencyId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByCustomerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.CustomerId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function


	''' <summary>
	''' Undeletes an invoice and the lines deleted with it. A separate instance inside
	''' mDbTransaction opens the record, so this object's own row is left untouched. A failed open
	''' or save throws ApplicationException with the result's message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)

		If "DeletedDate".Length = 0 Then Return

		Dim obj As ServiceInvoice = New ServiceInvoice(mSysArgs, mDbTransaction)
		Dim result As IMethodResult = obj.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(result.ErrorMessage)
		End If
		' The cutoff is one minute before the invoice's deletion mark because DeleteRecord deletes
		' the lines before the invoice row, so their marks can be slightly earlier. With the
		' invoice marked 10:30 the cutoff is 10:29, and lines marked at 10:30 are still included.
		Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

		' Clearing the mark through the property also resets RecordIsDeleted before the save.
		obj.DeletedDate = Constants.EmptyDateValue
		result = obj.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(result.ErrorMessage)
		End If
		ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	''' <summary>
	''' Lists the invoice's lines with originalDeletedDate as the deleted-date argument and
	''' reactivates each one by its own key. The loop variable reuses obj, which only served to run
	''' the query.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, ByVal originalDeletedDate As Date)

		Dim obj As ServiceInvoiceLine = New ServiceInvoiceLine(mSysArgs, mDbTransaction)
		Dim thisList As System.Collections.Generic.List(Of ServiceInvoiceLine) = obj.ListAsServiceInvoiceLinesByServiceInvoiceId(CInt(value), originalDeletedDate)
		For Each obj In thisList
			obj.ReActivateRecord(obj.ID)
		Next

	End Sub

	''' <summary>
	''' Loads every invoice matching a default filter and returns them as an in-memory query. LINQ
	''' operators applied to the result run over the loaded objects, not in SQL.
	''' </summary>
	Public Function ServiceInvoices() As System.Linq.IQueryable(Of ServiceInvoice)

		Return ServiceInvoices(New ServiceInvoice.FilterArguments)

	End Function

	''' <summary>
	''' Runs the full-column SELECT through the shared CreateCommand with the supplied filter and an
	''' empty where string. Each returned row is loaded into its own instance inside the same
	''' transaction via OpenRecordByDataRow, and the list is copied to an array before AsQueryable.
	''' </summary>
	Private Function ServiceInvoices(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of ServiceInvoice)

		Dim daObjects As New System.Collections.Generic.List(Of ServiceInvoice)
		Dim datObjects As DataTable
		Dim daObject As ServiceInvoice

		Dim sql As String =
							"SELECT  " &
							"ServiceInvoiceId, " &
							"ServiceInvoiceNumber, " &
							"InvoiceTypeId, " &
							"ServiceInvoiceStatusId, " &
							"ServiceInvoiceTemplateId, " &
							"Comment, " &
							"SupplierId, " &
							"ReferenceId, " &
							"PaymentTermsId, " &
							"ServiceInvoiceDate, " &
							"DeletedDate, " &
							"CreatedDateTime, " &
							"ConcurTimeStamp, " &
							"Exported, " &
							"Emailed, " &
							"CurrencyId, " &
							"ExchangeRate, " &
							"ExportedFileName, " &
							"ExportedDateTime, " &
							"CustomerId FROM [dbo].[ServiceInvoice]"

		Dim where As String = String.Empty

		Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
			datObjects = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using
		For Each datObjectRow As DataRow In datObjects.Rows
			daObject = New ServiceInvoice(mSysArgs, mDbTransaction)
			daObject.OpenRecordByDataRow(datObjectRow)
			daObjects.Add(daObject)
		Next
		Return (daObjects.ToArray.AsQueryable)

	End Function

	Public Overrides Function ListAsDataTable() As DataTable

		Return ListAsDataTable(New ServiceInvoice.FilterArguments)

	End Function

	''' <summary>
	''' Builds the short list from LIST_SQL. Remote clients get it from the provider. Only an empty
	''' OptionalStringArgument is accepted; any other value throws SystemException. The WHERE text
	''' comes from the filter conditions and goes between the SELECT and the ORDER BY on the number.
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		Dim datObjects As DataTable
		Dim sql As String
		Dim orderBySql As String
		Dim having As String
		Dim where As String


		' Remote clients get the list from DalvaVanProvider, and the local SQL is not used.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.Online
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Select Case filterArgs.OptionalStringArgument

			Case ""
				sql = LIST_SQL
				orderBySql = LIST_SQL_ORDER_BY

				having = ""

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, orderBySql, having)
			datObjects = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		Return datObjects

	End Function

	''' <summary>
	''' Uses a default filter, so the constructor's DeletedDate condition applies.
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable

		Return FetchListForComboControl(New ServiceInvoice.FilterArguments)

	End Function

	''' <summary>
	''' Builds the combo list as two columns, ID and Number, ordered by dbo.fnSortNumericAlpha
	''' applied to the number. The base overload runs it with the WHERE built from the filter. Only
	''' an empty OptionalStringArgument is accepted.
	''' </summary>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

		Dim sql As String
		Dim where As String
		Dim orderBySql As String
		Dim having As String

		Select Case filterArgs.OptionalStringArgument

			Case ""
				having = ""
				orderBySql = ""

				sql = "SELECT " &
						" [dbo].[ServiceInvoice]." & FieldNames.ServiceInvoiceId & " As [ID], " &
						"[dbo].[ServiceInvoice]." & ServiceInvoice.DISPLAY_FIELDNAME & " AS [Number]" &
						" FROM " & ServiceInvoice.TABLE_NAME

				orderBySql = " ORDER BY [dbo].[ServiceInvoice].ServiceInvoiceNumber ASC"

				orderBySql = " ORDER BY dbo.fnSortNumericAlpha([dbo].[ServiceInvoice].ServiceInvoiceNumber) ASC"


			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sql, where, orderBySql, having)

	End Function

	''' <summary>
	''' Checks whether a row's number is unique within an already loaded DataTable. The field name
	''' first goes through GetMappedFieldNames, so the comparison uses the column name the mapping
	''' gives for the number.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

		Dim fieldNames() As String = {ServiceInvoice.DISPLAY_FIELDNAME}
		fieldNames = Me.GetMappedFieldNames(fieldNames)

		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
	End Function

	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	''' Builds the grid query. A missing filter becomes a default one, and only an empty
	''' OptionalStringArgument is accepted. The executed SELECT inner-joins type, status, template,
	''' supplier, payment terms, currency and customer, so a row whose key has no match in one of
	''' them is left out. It left-joins the three possible reference tables on ReferenceId, and the
	''' caller's orderBySql is passed through unchanged.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

		If filterArgs Is Nothing Then filterArgs = New ServiceInvoice.FilterArguments

		Dim sql As String
		Dim orderBySql2 As String
		Dim where As String

		Select Case filterArgs.OptionalStringArgument
			Case "" 'empty optional string argument

				sql = "SELECT " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.ServiceInvoiceId & " AS [ID], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.DISPLAY_FIELDNAME & " AS [Number], " &
					"[dbo].[ServiceInvoiceType].ServiceInvoiceTypeId, " &
					"[dbo].[ServiceInvoiceType].ServiceInvoiceTypeDescription AS [Invoice Type], " &
					"[dbo].[ServiceInvoiceStatus].ServiceInvoiceStatusId, " &
					"[dbo].[ServiceInvoiceStatus].ServiceInvoiceStatusDescription AS [Status], " &
					"[dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateId, " &
					"[dbo].[ServiceInvoiceTemplate].ServiceInvoiceTemplateDescription AS [Template], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.Comment & " AS [" & ServiceInvoice.FieldNames.Comment & "], " &
					"[dbo].[Supplier].SupplierId, " &
					"[dbo].[Supplier].ExportSiteName AS [Supplier], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.ReferenceId & " AS [Reference], " &
					"[dbo].[PaymentTerms].PaymentTermsId, " &
					"[dbo].[PaymentTerms].PaymentTermsText AS [Payment Terms], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.ServiceInvoiceDate & " AS [Invoice Date], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.DeletedDate & " AS [Deleted Date], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.Exported & " AS [Exported], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.Emailed & " AS [Emailed], " &
					"[dbo].[Currency].CurrencyId, " &
					"[dbo].[Currency].CurrencyDescription AS [Currency], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.ExchangeRate & " AS [Exchange Rate], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.ExportedFileName & " AS [Exported File Name], " &
					"[dbo].[ServiceInvoice]." & ServiceInvoice.FieldNames.ExportedDateTime & " AS [Exported Date Time], " &
					"[dbo].[Customer].CustomerID, " &
					"[dbo].[Customer].CustomerDescription AS [Customer] " &
"FROM [dbo].[ServiceInvoice] " &
" INNER JOIN dbo.[ServiceInvoiceType] ON [dbo].[ServiceInvoice].[InvoiceTypeId] = dbo.[ServiceInvoiceType].[ServiceInvoiceTypeId] INNER JOIN dbo.[ServiceInvoiceStatus] ON [dbo].[ServiceInvoice].[ServiceInvoiceStatusId] = dbo.[ServiceInvoiceStatus].[ServiceInvoiceStatusId] INNER JOIN dbo.[ServiceInvoiceTemplate] ON [dbo].[ServiceInvoice].[ServiceInvoiceTemplateId] = dbo.[ServiceInvoiceTemplate].[ServiceInvoiceTemplateId] INNER JOIN dbo.[Supplier] ON [dbo].[ServiceInvoice].[SupplierId] = dbo.[Supplier].[SupplierId] INNER JOIN dbo.[PaymentTerms] ON [dbo].[ServiceInvoice].[PaymentTermsId] = dbo.[PaymentTerms].[PaymentTermsId] INNER JOIN dbo.[Currency] ON [dbo].[ServiceInvoice].[CurrencyId] = dbo.[Currency].[CurrencyId] INNER JOIN dbo.[Customer] ON [dbo].[ServiceInvoice].[CustomerId] = dbo.[Customer].[CustomerID]"

				orderBySql2 = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim withStatement As String = ""
		Dim invoiceApprovedSelect As String = ""
		Dim approvalFullJoin As String = ""

		' Approval support depends on the invoice configuration opened for invoice type id 3. If
		' it opens and RequiresApproval is set, a CTE collects invoices with approval rows of that
		' type, and a left join adds the bit column ServiceInvoiceApproved: 1 when at least one
		' such row exists, otherwise 0. Without approval the WITH text, extra column and join are
		' empty strings, and the query starts at SELECT.
		Dim approvalConfig = New InvoiceConfiguration(mSysArgs)
		If approvalConfig.OpenRecordByInvoiceTypeId(3).IsSuccessful Then
			If approvalConfig.RequiresApproval Then
				withStatement = String.Format("WITH CTE_Approval AS (" & vbCrLf &
					vbTab & vbTab & vbTab & vbTab & vbTab & "SELECT        ServiceInvoice.ServiceInvoiceId, InvoiceApproval.InvoiceTypeId" & vbCrLf &
					vbTab & vbTab & vbTab & vbTab & vbTab & "FROM            ServiceInvoice INNER JOIN" & vbCrLf &
					vbTab & vbTab & vbTab & vbTab & vbTab & "                         InvoiceApproval ON ServiceInvoice.ServiceInvoiceId = InvoiceApproval.InvoiceId" & vbCrLf &
					vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE        (InvoiceApproval.InvoiceTypeId = {0})" & vbCrLf &
					vbTab & vbTab & vbTab & vbTab & vbTab & ")", 3)
				invoiceApprovedSelect = ", CAST((CASE WHEN CTE_Approval.ServiceInvoiceId IS NULL THEN 0 ELSE 1 END) AS bit) AS ServiceInvoiceApproved"
				approvalFullJoin = " LEFT OUTER JOIN CTE_Approval ON ServiceInvoice.ServiceInvoiceId = CTE_Approval.ServiceInvoiceId"
			End If
		End If

		' Selected is a constant false bit column. The debtor columns come from the customer's
		' debtor when SupplierId is -1, and from the supplier's debtor otherwise. Reference shows
		' the despatch reference, the inwards receipt number or the packrun code according to
		' InvoiceTypeId, or an empty string for any other type.
		sql = withStatement & "SELECT ServiceInvoice.ServiceInvoiceId AS ID, CAST(0 AS BIT) AS Selected, ServiceInvoice.ServiceInvoiceNumber AS Number, " &
			"ServiceInvoiceType.ServiceInvoiceTypeId, ServiceInvoiceType.ServiceInvoiceTypeDescription AS [Invoice Type], ServiceInvoice.ServiceInvoiceDate AS [Invoice Date], " &
			"ServiceInvoiceStatus.ServiceInvoiceStatusId, ServiceInvoiceStatus.ServiceInvoiceStatusDescription AS Status, " &
			"ServiceInvoiceTemplate.ServiceInvoiceTemplateId, ServiceInvoiceTemplate.ServiceInvoiceTemplateDescription AS Template, " &
			"ServiceInvoice.Comment, Supplier.SupplierId, Supplier.SupplierDescription AS Supplier, Customer.CustomerID, Customer.CustomerDescription AS Customer, " &
			"CASE Supplier.SupplierId WHEN - 1 THEN Debtor_1.DebtorId ELSE Debtor.DebtorId END AS DebtorId, " &
			"CASE Supplier.SupplierId WHEN - 1 THEN Debtor_1.DebtorDescription ELSE Debtor.DebtorDescription END AS Debtor, " &
			"ServiceInvoice.ReferenceId, " &
			"CASE ServiceInvoice.InvoiceTypeId WHEN " & CInt(ServiceInvoiceType.ServiceInvoiceTypeIndex.ServiceInvoice) & " THEN DespatchRef WHEN " & CInt(ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice) & " THEN InwardsReceiptNumber WHEN " & CInt(ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice) & " THEN Packrun.PackrunCode ELSE '' END AS Reference, " &
			"PaymentTerms.PaymentTermsId, PaymentTerms.PaymentTermsText AS [Payment Terms], ServiceInvoice.DeletedDate AS [Deleted Date], " &
			"ServiceInvoice.ConcurTimeStamp AS [Concur Time Stamp], ServiceInvoice.Exported, ServiceInvoice.Emailed, " &
			"Currency.CurrencyDescription AS Currency, ServiceInvoice.ExchangeRate AS [Exchange Rate]" & invoiceApprovedSelect &
			" FROM ServiceInvoice INNER JOIN ServiceInvoiceType ON ServiceInvoice.InvoiceTypeId = ServiceInvoiceType.ServiceInvoiceTypeId " &
			"INNER JOIN ServiceInvoiceStatus ON ServiceInvoice.ServiceInvoiceStatusId = ServiceInvoiceStatus.ServiceInvoiceStatusId " &
			"INNER JOIN ServiceInvoiceTemplate ON ServiceInvoice.ServiceInvoiceTemplateId = ServiceInvoiceTemplate.ServiceInvoiceTemplateId " &
			"INNER JOIN Supplier ON ServiceInvoice.SupplierId = Supplier.SupplierId " &
			"INNER JOIN PaymentTerms ON ServiceInvoice.PaymentTermsId = PaymentTerms.PaymentTermsId " &
			"INNER JOIN Debtor ON Supplier.DebtorId = Debtor.DebtorId " &
			"LEFT OUTER JOIN InwardsReceipt ON ServiceInvoice.ReferenceId = InwardsReceipt.InwardsReceiptId " &
			"LEFT OUTER JOIN Despatch ON ServiceInvoice.ReferenceId = Despatch.DespatchID " &
			"INNER JOIN Currency ON ServiceInvoice.CurrencyId = Currency.CurrencyId " &
			"INNER JOIN Customer ON ServiceInvoice.CustomerId = Customer.CustomerID " &
			"INNER JOIN Debtor AS Debtor_1 ON Customer.DebtorId = Debtor_1.DebtorId " &
			"LEFT OUTER JOIN Packrun ON ServiceInvoice.ReferenceId = Packrun.PackrunId" & approvalFullJoin

		' The WHERE text is built from the filter conditions and handed to the base FetchList with
		' the caller's ordering.
		where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return (FetchList(filterArgs, sql, where, orderBySql, orderBySql2))

	End Function

	''' <summary>
	''' No local fetch names are defined. Remote clients get the data set from the provider; locally
	''' any name throws SystemException naming the fetch and this type.
	''' </summary>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.Online
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select

		Select Case fetchName

			Case Else
				Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

		End Select

	End Function

	''' <summary>
	''' Remote clients delegate generic operations to the provider. Locally no method names are
	''' defined, so the call returns False and errmsg names the method and this type.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.Online
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select

		Select Case methodName

			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False

		End Select

	End Function

	''' <summary>
	''' Data-set variant with the same behaviour: remote clients delegate, otherwise the result is
	''' False with an error message.
	''' </summary>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.Online
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select

		Select Case fetchName

			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False

		End Select

	End Function

	''' <summary>
	''' Passes Nothing as the filter, so CreateCommand receives no filter object.
	''' </summary>
	Public Function ListAsServiceInvoices() As System.Collections.Generic.List(Of ServiceInvoice)

		Return ListAsServiceInvoices(Nothing)

	End Function

	''' <summary>
	''' Same loading loop as the private ServiceInvoices, but returns a List instead of a queryable.
	''' Each invoice is a separate instance sharing mSysArgs and mDbTransaction.
	''' </summary>
	Private Function ListAsServiceInvoices(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of ServiceInvoice)

		Dim daObjects As New System.Collections.Generic.List(Of ServiceInvoice)
		Dim datObjects As DataTable
		Dim daObject As ServiceInvoice

		Dim sql As String =
							"SELECT  " &
							"ServiceInvoiceId, " &
							"ServiceInvoiceNumber, " &
							"InvoiceTypeId, " &
							"ServiceInvoiceStatusId, " &
							"ServiceInvoiceTemplateId, " &
							"Comment, " &
							"SupplierId, " &
							"ReferenceId, " &
							"PaymentTermsId, " &
							"ServiceInvoiceDate, " &
							"DeletedDate, " &
							"CreatedDateTime, " &
							"ConcurTimeStamp, " &
							"Exported, " &
							"Emailed, " &
							"CurrencyId, " &
							"ExchangeRate, " &
							"ExportedFileName, " &
							"ExportedDateTime, " &
							"CustomerId FROM [dbo].[ServiceInvoice]"

		Dim where As String = String.Empty


		Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
			datObjects = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using
		For Each datObjectRow As DataRow In datObjects.Rows
			daObject = New ServiceInvoice(mSysArgs, mDbTransaction)
			daObject.OpenRecordByDataRow(datObjectRow)
			daObjects.Add(daObject)
		Next
		Return daObjects
	End Function

	''' <summary>
	''' The By-key helpers from here on each set a DeletedDate "&gt;=" condition from the
	''' deletedDate argument and an "=" condition on one column, on top of the constructor's
	''' default. They differ only in where the filter goes: ServiceInvoices returns a queryable of
	''' loaded objects, ListAsDataTable the short list, ListAsServiceInvoices a List and
	''' FetchListForComboControl the combo table.
	''' </summary>
	Public Function ServiceInvoicesByInvoiceTypeId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.InvoiceTypeId("=") = value
		Return ServiceInvoices(filterArgs)
	End Function

	''' <summary>
	''' Going through ListAsDataTable means remote clients receive this list from the provider.
	''' </summary>
	Public Function ListAsDataTableByInvoiceTypeId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.InvoiceTypeId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByInvoiceTypeId(value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.InvoiceTypeId("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function FetchListForComboControlByInvoiceTypeId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.InvoiceTypeId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function ServiceInvoicesByServiceInvoiceStatusId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceStatusId("=") = value
		Return ServiceInvoices(filterArgs)
	End Function

	Public Function ListAsDataTableByServiceInvoiceStatusId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceStatusId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByServiceInvoiceStatusId(value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceStatusId("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function FetchListForComboControlByServiceInvoiceStatusId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceStatusId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function ServiceInvoicesByServiceInvoiceTemplateId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceTemplateId("=") = value
		Return ServiceInvoices(filterArgs)
	End Function

	Public Function ListAsDataTableByServiceInvoiceTemplateId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceTemplateId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByServiceInvoiceTemplateId(value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceTemplateId("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function FetchListForComboControlByServiceInvoiceTemplateId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceTemplateId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function ServiceInvoicesBySupplierId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value
		Return ServiceInvoices(filterArgs)
	End Function

	Public Function ListAsDataTableBySupplierId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesBySupplierId(value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function FetchListForComboControlBySupplierId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function ServiceInvoicesByPaymentTermsId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentTermsId("=") = value
		Return ServiceInvoices(filterArgs)
	End Function

	Public Function ListAsDataTableByPaymentTermsId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentTermsId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByPaymentTermsId(value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentTermsId("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function FetchListForComboControlByPaymentTermsId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentTermsId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Lookups by invoice date compare the stored date and time exactly, so a date without a time
	''' part matches only invoices stored at midnight.
	''' </summary>
	Public Function ListAsDataTableByServiceInvoiceDate(value As Date, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceDate("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByServiceInvoiceDate(value As Date, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceDate("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	''' <summary>
	''' Deleted-date-only helpers: the argument itself is the "&gt;=" bound, and no other column is
	''' filtered.
	''' </summary>
	Public Function ServiceInvoicesByDeletedDate(value As Date) As System.Linq.IQueryable(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ServiceInvoices(filterArgs)

	End Function

	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByDeletedDate(value As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function ListAsDataTableByExported(value As Boolean, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.Exported("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByExported(value As Boolean, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.Exported("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function


	Public Function ListAsDataTableByEmailed(value As Boolean, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.Emailed("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByEmailed(value As Boolean, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.Emailed("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function ServiceInvoicesByCurrencyId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CurrencyId("=") = value
		Return ServiceInvoices(filterArgs)
	End Function

	Public Function ListAsDataTableByCurrencyId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CurrencyId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByCurrencyId(value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CurrencyId("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function FetchListForComboControlByCurrencyId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CurrencyId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function ServiceInvoicesByCustomerId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return ServiceInvoices(filterArgs)
	End Function

	Public Function ListAsDataTableByCustomerId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function

	Public Function ListAsServiceInvoicesByCustomerId(value As Integer, deletedDate As Date) As System.Collections.Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function FetchListForComboControlByCustomerId(value As Integer, deletedDate As Date) As DataTable
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Count helpers built the same way as the list helpers; each returns the base RecordCount for
	''' its filter.
	''' </summary>
	Public Function RecordCountByInvoiceTypeId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.InvoiceTypeId("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByServiceInvoiceStatusId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceStatusId("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByServiceInvoiceTemplateId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceTemplateId("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountBySupplierId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.SupplierId("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByPaymentTermsId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PaymentTermsId("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByServiceInvoiceDate(value As Date, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ServiceInvoiceDate("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByExported(value As Boolean, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.Exported("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByEmailed(value As Boolean, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.Emailed("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByCurrencyId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CurrencyId("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountByCustomerId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerId("=") = value
		Return RecordCount(filterArgs)
	End Function

	''' <summary>
	''' The overloads only pass sysArgs and the transaction on to the base. Code that must read and
	''' write inside an existing transaction, as the generators do, uses the two-argument form so
	''' that related objects and loaded lists share it.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Shared constructor step. After the base setup it sets the wording used in messages and turns
	''' on UsesDeletedDate for this class.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)

		Me.ClassNameAsWords = ServiceInvoice.ClassNameToText
		Me.UsesDeletedDate = True

	End Sub

	''' <summary>
	''' Supplies OpenRecordSelect to the base loading code.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

	''' <summary>
	''' Transfers the record as a dictionary. The getter converts mDataRow. The setter creates a row
	''' if none exists, copies the values in, and sets what a loaded record needs: OldId from the
	''' key, mbIsNew when the key is 0, and RecordIsDeleted from DeletedDate. A dictionary with
	''' ServiceInvoiceId 42 therefore saves as an UPDATE of row 42, and one with 0 saves as an
	''' INSERT.
	''' </summary>
	Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(Me.mDataRow)
		End Get
		Set(value As Generic.Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, Me.mDataRow)
			OldId = ID
			' CInt on the key column needs a number there; a DBNull key in the dictionary makes
			' this line throw InvalidCastException.
			mbIsNew = (CInt(mDataRow(FieldNames.ServiceInvoiceId)) = 0)
			Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property


	''' <summary>
	''' Defines the in-memory columns, their types and their defaults for new rows. The key is 0;
	''' the number, comment and export file name are empty; each foreign key is -1 except
	''' ReferenceId, which is 0; dates are Constants.EmptyDateValue; flags are False and the
	''' exchange rate is 0. CreatedDateTime has no default, and AddNew fills it. The names must
	''' match FieldNames and the database columns.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable

			Dim newColumn As DataColumn
			newColumn = New DataColumn("ServiceInvoiceId", GetType(System.Int32))
			newColumn.DefaultValue = 0
			.Columns.Add(newColumn)

			newColumn = New DataColumn(ServiceInvoice.DISPLAY_FIELDNAME, GetType(System.String))
			newColumn.DefaultValue = ""
			.Columns.Add(newColumn)

			newColumn = New DataColumn("InvoiceTypeId", GetType(System.Int32))
			newColumn.DefaultValue = -1
			.Columns.Add(newColumn)

			newColumn = New DataColumn("ServiceInvoiceStatusId", GetType(System.Int32))
			newColumn.DefaultValue = -1
			.Columns.Add(newColumn)

			newColumn = New DataColumn("ServiceInvoiceTemplateId", GetType(System.Int32))
			newColumn.DefaultValue = -1
			.Columns.Add(newColumn)

			newColumn = New DataColumn("Comment", GetType(System.String))
			newColumn.DefaultValue = ""
			.Columns.Add(newColumn)

			newColumn = New DataColumn("SupplierId", GetType(System.Int32))
			newColumn.DefaultValue = -1
			.Columns.Add(newColumn)

			newColumn = New DataColumn("ReferenceId", GetType(System.Int32))
			newColumn.DefaultValue = 0
			.Columns.Add(newColumn)

			newColumn = New DataColumn("PaymentTermsId", GetType(System.Int32))
			newColumn.DefaultValue = -1
			.Columns.Add(newColumn)

			newColumn = New DataColumn("ServiceInvoiceDate", GetType(System.DateTime))
			newColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(newColumn)

			newColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
			newColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(newColumn)

			newColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
			.Columns.Add(newColumn)

			newColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			newColumn.DefaultValue = Nothing
			.Columns.Add(newColumn)

			newColumn = New DataColumn("Exported", GetType(System.Boolean))
			newColumn.DefaultValue = False
			.Columns.Add(newColumn)

			newColumn = New DataColumn("Emailed", GetType(System.Boolean))
			newColumn.DefaultValue = False
			.Columns.Add(newColumn)

			newColumn = New DataColumn("CurrencyId", GetType(System.Int32))
			newColumn.DefaultValue = -1
			.Columns.Add(newColumn)

			newColumn = New DataColumn("ExchangeRate", GetType(System.Decimal))
			newColumn.DefaultValue = 0
			.Columns.Add(newColumn)

			newColumn = New DataColumn("ExportedFileName", GetType(System.String))
			newColumn.DefaultValue = ""
			.Columns.Add(newColumn)

			newColumn = New DataColumn("ExportedDateTime", GetType(System.DateTime))
			newColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(newColumn)

			newColumn = New DataColumn("CustomerId", GetType(System.Int32))
			newColumn.DefaultValue = -1
			.Columns.Add(newColumn)

		End With

	End Sub

	''' <summary>
	''' Matches on ReferenceId alone with a cleared filter, so the invoice type is not part of the
	''' condition; the base loads the matching row.
	''' </summary>
	Public Function OpenRecordByDespatchId(despatchId As Integer) As IMethodResult
		Dim filterArgs As FilterArguments = New FilterArguments
		filterArgs.ClearFilterParameters()
		filterArgs.ReferenceId = despatchId
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Creates or regenerates one invoice per supplier for a despatch, inwards receipt or packrun.
	''' A transaction supplied by the caller is used as is and left for the caller to commit.
	''' Without one, the method opens its own connection and transaction, commits on success and
	''' rolls back on any exception. Any failure, such as a missing reference record or a packrun
	''' without invoice packaging or throughput lines, comes back as GeneralFailure with the
	''' exception message.
	''' </summary>
	Public Shared Function CreateSupplierServiceInvoices(sysArgs As ISystemArguments, type As ServiceInvoiceType.ServiceInvoiceTypeIndex, supplierIds As Generic.List(Of Integer), referenceId As Integer, regenerate As Boolean, Optional serviceInvoiceTemplateId As Integer = -1, Optional ByRef myTrans As DbTransaction = Nothing, Optional customerId As Integer = -1) As IMethodResult
		Dim result As IMethodResult
		Dim invoiceDateFromPackrun As Boolean = False
		Dim validateSuppliers As Boolean = True

		' Packrun invoices take their date from the packrun's start time when the registry setting
		' asks for it; every other invoice is dated Now.
		If type = ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice AndAlso Registry.AppReg(sysArgs).InvoiceDateFromPackrunStartDate Then
			invoiceDateFromPackrun = True
		End If

		Dim referenceObject As BaseBusinessClass
		Dim bManageTran As Boolean = False
		Dim tran As DbTransaction = Nothing
		Dim dbcon As DbConnection = Nothing

		Try
			' A connection is always created, but it is opened only when this method owns the
			' transaction; the Finally block also closes it only in that case.
			dbcon = sysArgs.Db.CreateConnection()

			If myTrans IsNot Nothing Then
				tran = myTrans
			Else
				bManageTran = True
				dbcon.Open()

				tran = dbcon.BeginTransaction()

			End If

			Select Case type
				Case ServiceInvoiceType.ServiceInvoiceTypeIndex.ServiceInvoice
					referenceObject = New Despatch(sysArgs, tran)
					result = CType(referenceObject, Despatch).OpenRecord(referenceId)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

					' For despatch invoices, suppliers without a default template are removed from
					' supplierIds, which is the caller's own list. If none remain, no invoices are
					' processed and the method still reports success.
					result = ValidateSuppliersForDespatchInvoice(sysArgs, tran, supplierIds)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then validateSuppliers = False

				Case ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice
					referenceObject = New InwardsReceipt(sysArgs, tran)
					result = CType(referenceObject, InwardsReceipt).OpenRecord(referenceId)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

				Case ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice
					referenceObject = New Packrun(sysArgs, tran)
					result = CType(referenceObject, Packrun).OpenRecord(referenceId)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

					' A packrun must already have invoice packaging or throughput lines generated
					' before its invoices can be created.
					If CType(referenceObject, Packrun).PackrunInvoicePackagingLines.Count = 0 AndAlso
						CType(referenceObject, Packrun).PackrunInvoiceThroughputLines.Count = 0 Then
						Throw New Exception("Error generating packrun invoice. The selected packrun has no invoice packaging or throughput lines generated.")
					End If

				Case Else
					Throw New Exception("Invoice Type not supported.")
			End Select

			If validateSuppliers Then
				result = ProcessSupplierInvoices(sysArgs, type, supplierIds, referenceObject, regenerate, serviceInvoiceTemplateId, invoiceDateFromPackrun, tran)
				If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
			End If

			' Committing only when this method began the transaction leaves a caller's transaction
			' open for further work.
			If bManageTran Then tran.Commit()

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			If bManageTran Then
				tran.Rollback()
				tran = Nothing
			End If

			Return New MethodResult(IMethodResult.MethodResultStatus.GeneralFailure, ex.Message)

		Finally
			If bManageTran Then dbcon.Close()
		End Try

	End Function

	''' <summary>
	''' Works through the suppliers in order inside the given transaction and stops at the first
	''' failure, returning its message. Earlier suppliers' writes are left for the caller to commit
	''' or roll back. Each supplier must exist and, except for packrun invoices, have a debtor.
	''' SaveRecord assigns the next registry number to any invoice whose number is empty.
	''' </summary>
	Private Shared Function ProcessSupplierInvoices(sysArgs As ISystemArguments, type As ServiceInvoiceType.ServiceInvoiceTypeIndex, supplierIds As Generic.List(Of Integer), refObject As BaseBusinessClass, regenerate As Boolean, serviceInvoiceTemplateId As Integer, invoiceDateFromPackrun As Boolean, tran As DbTransaction) As IMethodResult
		Try
			For Each supplierId As Integer In supplierIds
				Dim invoice As New ServiceInvoice(sysArgs, tran)
				Dim supplierRecord As New Supplier(sysArgs, tran)
				Dim result As IMethodResult = supplierRecord.OpenRecord(supplierId)
				If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

				If type <> ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice AndAlso supplierRecord.DebtorId <= 0 Then
					Throw New Exception(String.Format("Supplier {0} does not have a debtor set. Please update the supplier and try again.", supplierRecord.DescriptionField))
				End If

				With invoice
					' Regeneration reopens the invoice for this reference, type and supplier, or
					' adds a new one when none is found. A finalised invoice of any type other
					' than packrun is skipped, leaving it and its lines untouched.
					If regenerate Then
						Dim filterArgs As New ServiceInvoice.FilterArguments
						filterArgs.ReferenceId = CInt(refObject.ID)
						filterArgs.InvoiceTypeId = type
						filterArgs.SupplierId = supplierId
						result = .OpenRecordByFilterArguments(filterArgs)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							.AddNew()
						Else
							If invoice.ServiceInvoiceStatusId = BusinessObjects.ServiceInvoiceStatus.ServiceInvoiceStatusIndex.Finalised AndAlso type <> ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice Then Continue For
						End If
					Else
						.AddNew()
					End If

					' These fields are rewritten on every pass, whether the invoice is new or
					' regenerated. Packrun invoices go straight to Finalised and all others to
					' Open.
					.InvoiceTypeId = type
					' Finalised status for packrun invoices
					.ServiceInvoiceStatusId = If(type = ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice, BusinessObjects.ServiceInvoiceStatus.ServiceInvoiceStatusIndex.Finalised, BusinessObjects.ServiceInvoiceStatus.ServiceInvoiceStatusIndex.Open)
					.ReferenceId = CInt(refObject.ID)
					.Comment = String.Empty
					.SupplierId = supplierId
					.CustomerId = -1
					If invoiceDateFromPackrun Then
						.ServiceInvoiceDate = CType(refObject, Packrun).StartDateTime
					Else
						.ServiceInvoiceDate = Now
					End If

					' With forex in use the registry's default currency is stored, otherwise -1.
					' The exchange rate is then looked up for that currency at the current time.
					If Registry.AppReg(sysArgs, tran).UseForex Then
						.CurrencyId = Registry.AppReg(sysArgs, tran).DefaultCurrencyId
					Else
						.CurrencyId = -1
					End If

					.ExchangeRate = DorleZa.BusinessObjects.Currency.GetCurrentExchangeRate(sysArgs, .CurrencyId, Now, tran)

					' An explicit template id takes precedence over the supplier's default. The
					' template supplies the template and payment terms, the invoice is saved, and
					' one line is created per template line.
					If serviceInvoiceTemplateId <> -1 Then
						Dim invoiceTemplate As New ServiceInvoiceTemplate(sysArgs, Nothing)
						invoiceTemplate.OpenRecord(serviceInvoiceTemplateId)
						.ServiceInvoiceTemplateId = CInt(invoiceTemplate.ID)
						.PaymentTermsId = invoiceTemplate.PaymentTermsId
						result = .SaveRecord()
						If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

						For Each invoiceTemplateLine As ServiceInvoiceTemplateLine In invoiceTemplate.ServiceInvoiceTemplateLines
							result = ServiceInvoiceLine.CreateInvoiceLine(sysArgs, tran, invoiceTemplateLine, CInt(.ID), type, CInt(refObject.ID), supplierId)
							If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
						Next

					Else
						' Without an explicit template, the supplier's default for this type
						' decides. A result status of 2 leaves the template at -1 and takes
						' payment terms from the supplier. Success takes both from the default's
						' template, and any other result aborts with its message.
						Dim supplierTemplate As New ServiceInvoiceTemplateDefault(sysArgs, tran)
						result = supplierTemplate.OpenRecordBySupplierIdServiceInvoiceTypeId(supplierId, type)
						If result.Result = CType(2, IMethodResult.MethodResultStatus) Then
							.ServiceInvoiceTemplateId = -1
							.PaymentTermsId = .Supplier.PaymentTermsId
						ElseIf result.Result = IMethodResult.MethodResultStatus.Success Then
							.ServiceInvoiceTemplateId = supplierTemplate.ServiceInvoiceTemplateId
							.PaymentTermsId = supplierTemplate.ServiceInvoiceTemplate.PaymentTermsId
						Else
							Throw New Exception(result.ErrorMessage)
						End If

						' Payment terms still at -1 fall back to the registry's terms when those
						' are above 0.
						If .PaymentTermsId = -1 AndAlso Registry.AppReg(sysArgs).PaymentTermsId > 0 Then
							.PaymentTermsId = Registry.AppReg(sysArgs).PaymentTermsId
						End If

						result = .SaveRecord()
						If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

						' Line deletion uses EnforceDelete. When the despatch invoice itself is
						' deleted, Continue For moves to the next supplier without creating lines,
						' and a failed delete aborts the run.
						If regenerate Then
							'Delete existing invoice lines
							result = (New ServiceInvoiceLine(sysArgs, tran) With {.EnforceDelete = True}).DeleteRecordsByServiceInvoiceId(CInt(invoice.ID), False, False)
							If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

							If type = ServiceInvoiceType.ServiceInvoiceTypeIndex.ServiceInvoice AndAlso CType(refObject, Despatch).GetProductDespatched(CInt(refObject.ID), supplierId).Rows.Count = 0 Then
								' This supplier no longer has a service invoice for this despatch. Delete it.
								result = .DeleteRecord(CInt(.ID))
								If result.Result = IMethodResult.MethodResultStatus.Success Then Continue For
								Throw New Exception(result.ErrorMessage)
							End If
						End If

						' Packrun invoices get their lines from the packrun, using the registry's
						' default processing service type and a new blank template line. The other
						' types get one line per line of the supplier's default template.
						If type = ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice Then
							result = ServiceInvoiceLine.CreatePackrunInvoiceLines(sysArgs, CType(refObject, Packrun), CInt(invoice.ID), tran, Registry.AppReg(sysArgs).DefaultProcessingServiceTypeId, New ServiceInvoiceTemplateLine(sysArgs, tran), -1)
							If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
						Else
							For Each supplierTemplateLine As ServiceInvoiceTemplateLine In supplierTemplate.ServiceInvoiceTemplate.ServiceInvoiceTemplateLines
								result = ServiceInvoiceLine.CreateInvoiceLine(sysArgs, tran, supplierTemplateLine, CInt(.ID), type, CInt(refObject.ID), supplierId)
								If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
							Next
						End If
					End If
				End With
			Next

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			Return New MethodResult(IMethodResult.MethodResultStatus.GeneralFailure, ex.Message)
		End Try

	End Function

	''' <summary>
	''' Builds daily-charge invoices for each day from startDate to endDate inclusive, inside one
	''' transaction that is committed only after every day succeeds. Suppliers come from the
	''' template defaults for the daily-charge type; those without a debtor are added to errors and
	''' skipped, and the run fails if none remain. Messages that do not stop the run, such as
	''' finalised invoices, are shown through sysArgs.ShowErr after the commit. Any exception rolls
	''' everything back and returns GeneralFailure.
	''' </summary>
	Public Shared Function CreateDailySupplierServiceInvoices(sysArgs As ISystemArguments, startDate As Date, endDate As Date) As IMethodResult
		Dim result As IMethodResult
		Dim transaction As DbTransaction = Nothing
		Dim dbConnection As DbConnection = Nothing

		Try
			Dim errors As String = ""
			dbConnection = sysArgs.Db.CreateConnection()
			dbConnection.Open()
			transaction = dbConnection.BeginTransaction()

			'Get the suppliers assigned to the daily invoice supplier default service invoice id.
			Dim templateDefaults As DataTable = New ServiceInvoiceTemplateDefault(sysArgs, transaction).ListAsDataTableByServiceInvoiceTypeId(ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice, Now)
			Dim supplierList As New Generic.List(Of Supplier)
			' Failing when no template defaults exist stops the run before any invoice is touched.
			If templateDefaults.Rows.Count = 0 Then Throw New Exception("Could not find any Supplier Invoice templates for Daily Invoices")

			For Each row As DataRow In templateDefaults.Rows
				'check for suppliers with debtor code
				Dim supplierCheck As New Supplier(sysArgs, transaction)
				' The Supplier column of each template-default row is read as the supplier key.
				Dim supplierResult As IMethodResult = supplierCheck.OpenRecord(CInt(row("Supplier")))
				If supplierResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(supplierResult.ErrorMessage)

				If supplierCheck.DebtorId <= 0 Then
					errors &= String.Format("Supplier {0} does not have a debtor set. Please update the supplier and try again.", supplierCheck.DescriptionField) & vbCrLf
				Else
					supplierList.Add(supplierCheck)
				End If
			Next

			If supplierList.Count = 0 Then Throw New Exception("Could not find any valid Suppliers for Daily Invoices" & vbCrLf & errors)

			' One date per day: 1 plus the whole days between the arguments. From the 1st to the
			' 3rd gives the 1st, 2nd and 3rd. From the 1st at 10:00 to the 3rd at 09:00 the span
			' is about 1.96 days, Days is 1, so only the 1st and 2nd are processed. Each date
			' keeps startDate's time of day, and an endDate before startDate makes Range throw,
			' which the Catch turns into a failure.
			For Each invoiceDate As Date In Enumerable.Range(0, 1 + (endDate - startDate).Days).Select(Function(i) startDate.AddDays(i))
				' Suppliers that receive an invoice for this date. The cleanup at the end of the
				' day deletes daily invoices for every other supplier.
				Dim suppliersForInvoicing As New Generic.List(Of Integer)

				For Each supplierItem As Supplier In supplierList
					'get all packruns with despatches for that supplier and put the packrun id in a list
					'get all despatches which are not on a packrun invoice and put the despatch ID in another list
					Dim dtPackrun As DataTable = New Packrun(sysArgs, transaction).ListAsDatatableBySupplierId(CInt(supplierItem.ID), Now, True, invoiceDate.StartOfDay(), invoiceDate.EndOfDay())
					Dim packrunList As New Generic.List(Of Integer)

					For Each row As DataRow In dtPackrun.Rows
						packrunList.Add(CInt(row("PackrunId")))
					Next

					Dim despatchFilterArgs As New vw_DispatchesBySupplier.FilterArguments
					despatchFilterArgs.SupplierId("=") = CInt(supplierItem.ID)
					despatchFilterArgs.DespatchDateRangeSet(invoiceDate.StartOfDay(), invoiceDate.EndOfDay())
					Dim dtDespatch As DataTable = New vw_DispatchesBySupplier(sysArgs, transaction).ListAsDataTable(despatchFilterArgs)

					Dim despatchList As New Generic.List(Of Integer)
					For Each row As DataRow In dtDespatch.Rows
						despatchList.Add(CInt(row("DespatchId")))
					Next

					' no packruns or despatches - skip this supplier
					If despatchList.Count = 0 AndAlso packrunList.Count = 0 Then Continue For

					' The supplier is recorded before the finalised check, so a supplier whose
					' invoice is finalised keeps that invoice through the cleanup.
					suppliersForInvoicing.Add(CInt(supplierItem.ID))

					' packrunEntriesCreated is rebuilt for each supplier and date, so a packrun's
					' invoice entries are generated at most once here even when several template
					' lines use it.
					Dim currentServiceInvoice As New ServiceInvoice(sysArgs, transaction)
					Dim packrunEntriesCreated As New Generic.List(Of Integer)
					Dim serviceInvoiceFilterArgs As New ServiceInvoice.FilterArguments
					serviceInvoiceFilterArgs.ServiceInvoiceDateRangeSet(invoiceDate.StartOfDay(), invoiceDate.EndOfDay())
					serviceInvoiceFilterArgs.SupplierId = CInt(supplierItem.ID)
					serviceInvoiceFilterArgs.InvoiceTypeId = ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice
					' Looks for an existing daily invoice for this supplier within the day's
					' bounds; the same object is reused for the update.
					Dim invoiceResult As IMethodResult = currentServiceInvoice.OpenRecordByFilterArguments(serviceInvoiceFilterArgs)
					' A finalised invoice is reported in errors and left alone. Otherwise
					' regeneration goes ahead without asking when the invoice is neither exported
					' nor emailed. When it is, a modal Yes/No MsgBox asks, and any answer other
					' than No proceeds.
					If currentServiceInvoice.ServiceInvoiceStatusId = BusinessObjects.ServiceInvoiceStatus.ServiceInvoiceStatusIndex.Finalised Then
						'don't create an invoice because one has already been finalised
						errors &= String.Format("Invoice {0} has been finalised and cannot be regenerated.", currentServiceInvoice.ServiceInvoiceNumber) & vbCrLf

					ElseIf (Not currentServiceInvoice.Exported AndAlso Not currentServiceInvoice.Emailed) OrElse MsgBox(String.Format("Invoice {0} has been exported and/or emailed. Are you sure you want to regenerate it.", currentServiceInvoice.ServiceInvoiceNumber), MsgBoxStyle.YesNo, "Regenerate Invoice") <> MsgBoxResult.No Then
						'get the invoice template for the supplier with finalisation method service invoice, create the service invoice using this template
						Dim templateDefault As New ServiceInvoiceTemplateDefault(sysArgs, transaction)
						Dim defaultFilterArguments As New ServiceInvoiceTemplateDefault.FilterArguments
						defaultFilterArguments.SupplierId = CInt(supplierItem.ID)
						defaultFilterArguments.ServiceInvoiceTypeId = ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice
						' Regeneration needs the supplier's daily-charge template default. When it
						' cannot be opened, the supplier is skipped for that date without an
						' error.
						invoiceResult = templateDefault.OpenRecordByFilterArguments(defaultFilterArguments)
						If invoiceResult.Result = IMethodResult.MethodResultStatus.Success Then
							Dim invoiceTemplate As New ServiceInvoiceTemplate(sysArgs, transaction)
							invoiceTemplate = templateDefault.ServiceInvoiceTemplate

							' Daily invoices have no single source document, so ReferenceId is -1
							' and the invoice is dated with the loop date.
							currentServiceInvoice.InvoiceTypeId = ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice
							currentServiceInvoice.ServiceInvoiceStatusId = BusinessObjects.ServiceInvoiceStatus.ServiceInvoiceStatusIndex.Open
							currentServiceInvoice.ReferenceId = -1
							currentServiceInvoice.Comment = String.Empty
							currentServiceInvoice.SupplierId = CInt(supplierItem.ID)
							currentServiceInvoice.CustomerId = -1
							currentServiceInvoice.ServiceInvoiceDate = invoiceDate
							currentServiceInvoice.ServiceInvoiceTemplateId = CInt(invoiceTemplate.ID)
							currentServiceInvoice.PaymentTermsId = invoiceTemplate.PaymentTermsId

							If Registry.AppReg(sysArgs, transaction).UseForex Then
								currentServiceInvoice.CurrencyId = Registry.AppReg(sysArgs, transaction).DefaultCurrencyId
							Else
								currentServiceInvoice.CurrencyId = -1
							End If

							currentServiceInvoice.ExchangeRate = DorleZa.BusinessObjects.Currency.GetCurrentExchangeRate(sysArgs, currentServiceInvoice.CurrencyId, Now, transaction)

							' The invoice is saved before its lines are rebuilt so that a new
							' invoice has a key; the existing lines are then deleted with
							' EnforceDelete.
							invoiceResult = currentServiceInvoice.SaveRecord()
							If invoiceResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(invoiceResult.ErrorMessage)

							'Delete existing invoice lines
							invoiceResult = (New ServiceInvoiceLine(sysArgs, transaction) With {.EnforceDelete = True}).DeleteRecordsByServiceInvoiceId(CInt(currentServiceInvoice.ID), False, False)
							If invoiceResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(invoiceResult.ErrorMessage)

							'loop through the template lines,
							For Each templateLine As ServiceInvoiceTemplateLine In invoiceTemplate.ServiceInvoiceTemplateLines
								Dim serviceTypeId As Integer = templateLine.ServiceInvoiceServiceTypeId
								Select Case serviceTypeId
									'if the line is related to daily invoice charges then the lines are calculated for each packrun in the packrun list.
									Case Registry.AppReg(sysArgs).DefaultPackagingServiceTypeId, Registry.AppReg(sysArgs).DefaultProcessingServiceTypeId
										For Each packrunId As Integer In packrunList
											Dim packrunRecord As New Packrun(sysArgs, transaction)
											invoiceResult = packrunRecord.OpenRecord(packrunId)
											If invoiceResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception("Could not find packrun for packrun ID " & packrunId)

											' CreatePackrunInvoice runs for a packrun only the
											' first time it is met for this supplier and date,
											' which packrunEntriesCreated records.
											If Not packrunEntriesCreated.Contains(CInt(packrunRecord.ID)) Then
												'generate packrun entries for only the packrun, rather than for all packruns for the supplier.
												With New Packrun(sysArgs).CreatePackrunInvoice(CInt(packrunRecord.ID))
													If .Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(.ErrorMessage)
												End With
												packrunEntriesCreated.Add(CInt(packrunRecord.ID))
											End If

											invoiceResult = ServiceInvoiceLine.CreatePackrunInvoiceLines(sysArgs, packrunRecord, CInt(currentServiceInvoice.ID), transaction, serviceTypeId, templateLine, ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice)
											If invoiceResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(invoiceResult.ErrorMessage)
										Next

									Case Else
										Select Case templateLine.ChargeMethodId
											'create daily despatch invoice lines for each packrunId in the list.
											Case 1, 2, 18, 19, 21, 22
												For Each packrunId As Integer In packrunList
													Dim packrunRecord As New Packrun(sysArgs, transaction)
													invoiceResult = packrunRecord.OpenRecord(packrunId)
													If invoiceResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception("Could not find packrun for packrun ID " & packrunId)

													If Not packrunEntriesCreated.Contains(CInt(packrunRecord.ID)) Then
														'generate packrun entries for only the packrun, rather than for all packruns for the supplier.
														With New Packrun(sysArgs).CreatePackrunInvoice(CInt(packrunRecord.ID))
															If .Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(.ErrorMessage)
														End With
														packrunEntriesCreated.Add(CInt(packrunRecord.ID))
													End If

													invoiceResult = ServiceInvoiceLine.CreatePackrunInvoiceLines(sysArgs, packrunRecord, CInt(currentServiceInvoice.ID), transaction, serviceTypeId, templateLine, ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice)
													If invoiceResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(invoiceResult.ErrorMessage)
												Next

											Case 7
												invoiceResult = ServiceInvoiceLine.CreateFlatLines(sysArgs, CInt(currentServiceInvoice.ID), transaction, serviceTypeId, CStr(CInt(currentServiceInvoice.ID)), templateLine)
												If invoiceResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(invoiceResult.ErrorMessage)

											Case Else
												'for all other service types create invoice lines for each despatch id in the list based on the charge method of the line.
												For Each despatchId As Integer In despatchList
													invoiceResult = ServiceInvoiceLine.CreateInvoiceLine(sysArgs, transaction, templateLine, CInt(currentServiceInvoice.ID), 2000, despatchId, CInt(supplierItem.ID))
													If invoiceResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(invoiceResult.ErrorMessage)
												Next
										End Select
								End Select
							Next
						End If
					End If
				Next

				'delete any invoices for the invoiceDate for suppliers without packruns or despatches.
				Dim invoiceFilterArguments As New ServiceInvoice.FilterArguments
				' Only daily-charge invoices inside the day's bounds are considered. Each one is
				' deleted with EnforceDelete, and a failed delete aborts the whole run.
				invoiceFilterArguments.ServiceInvoiceDateRangeSet(invoiceDate.StartOfDay(), invoiceDate.EndOfDay())
				invoiceFilterArguments.InvoiceTypeId = ServiceInvoiceType.ServiceInvoiceTypeIndex.DailyChargeInvoice

				Dim serviceInvoiceList As Generic.List(Of ServiceInvoice) = New ServiceInvoice(sysArgs, transaction).ListAsServiceInvoices(invoiceFilterArguments)
				For Each invoice As ServiceInvoice In serviceInvoiceList
					If Not suppliersForInvoicing.Contains(invoice.SupplierId) Then
						invoice.EnforceDelete = True
						result = invoice.DeleteRecord(invoice.ID)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
					End If
				Next
			Next

			' There is a single commit after all dates, and the collected messages are shown only
			' after it.
			transaction.Commit()

			If errors <> "" Then sysArgs.ShowErr(Nothing, errors)

			result = New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			transaction.Rollback()
			transaction = Nothing
			result = New MethodResult(IMethodResult.MethodResultStatus.GeneralFailure, ex.Message)
		Finally
			If dbConnection IsNot Nothing Then dbConnection.Close()
		End Try

		Return result
	End Function

	''' <summary>
	''' Creates or regenerates the customer invoice for a despatch in its own connection and
	''' transaction. Only the ServiceInvoice type is handled; other types return success at once. A
	''' customer without a default template for the type, or an existing finalised invoice when
	''' regenerating, rolls back and returns success without changes. A missing customer, or one
	''' without a debtor, fails with GeneralFailure.
	''' </summary>
	Public Shared Function CreateCustomerServiceInvoice(sysArgs As ISystemArguments, type As ServiceInvoiceType.ServiceInvoiceTypeIndex, customerId As Integer, despatch As Despatch, regenerate As Boolean) As IMethodResult
		Dim result As IMethodResult
		Dim dbConnection As DbConnection = Nothing

		Try
			If type <> ServiceInvoiceType.ServiceInvoiceTypeIndex.ServiceInvoice Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

			Dim transaction As DbTransaction = Nothing
			dbConnection = sysArgs.Db.CreateConnection()
			dbConnection.Open()
			transaction = dbConnection.BeginTransaction()

			Dim invoice As New ServiceInvoice(sysArgs, transaction)
			Dim customerRecord As New Customer(sysArgs, transaction)
			result = customerRecord.OpenRecord(customerId)
			If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

			Dim customerTemplate As New ServiceInvoiceTemplateDefault(sysArgs, transaction)
			result = customerTemplate.OpenRecordByCustomerIdServiceInvoiceTypeId(customerId, type)
			' No default template means no invoice for this customer, and this is not treated as
			' an error.
			If result.Result <> IMethodResult.MethodResultStatus.Success Then
				transaction.Rollback()
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If

			If type <> ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice AndAlso customerRecord.DebtorId <= 0 Then
				Throw New Exception(String.Format("Customer {0} does not have a debtor set. Please update the customer and try again.", customerRecord.CustomerDescription))
			End If

			With invoice
				' Regeneration reopens the invoice for this despatch, type and customer, or adds a
				' new one when none exists.
				If regenerate Then
					Dim invoiceFilterArgs As New ServiceInvoice.FilterArguments
					invoiceFilterArgs.ReferenceId = CInt(despatch.ID)
					invoiceFilterArgs.InvoiceTypeId = type
					invoiceFilterArgs.CustomerId = customerId
					result = .OpenRecordByFilterArguments(invoiceFilterArgs)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						.AddNew()
					Else
						If invoice.ServiceInvoiceStatusId = BusinessObjects.ServiceInvoiceStatus.ServiceInvoiceStatusIndex.Finalised Then
							transaction.Rollback()
							Return New MethodResult(IMethodResult.MethodResultStatus.Success)
						End If
					End If
				Else
					.AddNew()
				End If

				' Customer invoices store SupplierId -1 with the customer key, the despatch as
				' ReferenceId, status Open and the current time as the date.
				.InvoiceTypeId = type
				.ServiceInvoiceStatusId = BusinessObjects.ServiceInvoiceStatus.ServiceInvoiceStatusIndex.Open
				.ReferenceId = CInt(despatch.ID)
				.Comment = String.Empty
				.SupplierId = -1
				.CustomerId = customerId
				.ServiceInvoiceDate = Now
				If Registry.AppReg(sysArgs, transaction).UseForex Then
					.CurrencyId = Registry.AppReg(sysArgs, transaction).DefaultCurrencyId
				Else
					.CurrencyId = -1
				End If

				.ExchangeRate = DorleZa.BusinessObjects.Currency.GetCurrentExchangeRate(sysArgs, .CurrencyId, Now, Nothing)

				.ServiceInvoiceTemplateId = customerTemplate.ServiceInvoiceTemplateId
				.PaymentTermsId = customerTemplate.ServiceInvoiceTemplate.PaymentTermsId
				' Saved before the lines so that a new invoice has a key. When regenerating, the
				' old lines are removed with EnforceDelete, and an invoice whose despatch has no
				' product left is deleted and that deletion committed.
				result = .SaveRecord()
				If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

				If regenerate Then
					' Delete existing invoice lines
					result = (New ServiceInvoiceLine(sysArgs, transaction) With {.EnforceDelete = True}).DeleteRecordsByServiceInvoiceId(CInt(invoice.ID), False, False)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

					' GetProductDespatched is called with -1 as the supplier argument in the
					' customer case.
					If despatch.GetProductDespatched(CInt(despatch.ID), -1).Rows.Count = 0 Then
						' This customer no longer has a service invoice for this despatch. Delete it.
						result = .DeleteRecord(CInt(.ID))
						If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)

						transaction.Commit()
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					End If
				End If

				' One customer line per template line, all in the same transaction, which is
				' committed only after the last line.
				For Each invoiceTemplateLine As ServiceInvoiceTemplateLine In customerTemplate.ServiceInvoiceTemplate.ServiceInvoiceTemplateLines
					result = ServiceInvoiceLine.CreateCustomerInvoiceLine(sysArgs, transaction, invoiceTemplateLine, CInt(.ID), type, despatch, -1)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(result.ErrorMessage)
				Next

				transaction.Commit()
			End With

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			' The transaction is declared inside Try, so this handler does not roll it back
			' explicitly; closing the connection in Finally ends it without a commit.
			Return New MethodResult(IMethodResult.MethodResultStatus.GeneralFailure, ex.Message)
		Finally
			If dbConnection IsNot Nothing Then dbConnection.Close()
		End Try

	End Function

	''' <summary>
	''' Removes from the list each supplier that has no default template for the type id passed as
	''' 1. It walks backwards so RemoveAt never shifts an entry not yet visited: with [4, 7, 9] and
	''' 7 lacking a template, 9 is kept, 7 removed, then 4 kept, leaving [4, 9]. The caller's list
	''' object is changed in place, and an emptied list returns NotFound.
	''' </summary>
	Private Shared Function ValidateSuppliersForDespatchInvoice(sysArgs As ISystemArguments, tran As DbTransaction, ByRef supplierIds As Generic.List(Of Integer)) As IMethodResult
		Dim supplierTemplate As New ServiceInvoiceTemplateDefault(sysArgs, tran)
		For i As Integer = supplierIds.Count - 1 To 0 Step -1
			' If supplier has no invoice template then remove from the list
			If supplierTemplate.OpenRecordBySupplierIdServiceInvoiceTypeId(supplierIds(i), 1).Result <> IMethodResult.MethodResultStatus.Success Then
				supplierIds.RemoveAt(i)
			End If
		Next

		If supplierIds.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

	End Function


	''' <summary>
	''' Counts packrun invoices that refer to one packrun, within the deleted-date "&gt;=" bound;
	''' the next helper also requires Exported.
	''' </summary>
	Public Function RecordCountByPackrunId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.InvoiceTypeId("=") = ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice
		filterArgs.ReferenceId("=") = value
		Return RecordCount(filterArgs)
	End Function

	Public Function RecordCountExportedByPackrunId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.InvoiceTypeId("=") = ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice
		filterArgs.Exported("=") = True
		filterArgs.ReferenceId("=") = value
		Return RecordCount(filterArgs)
	End Function

	''' <summary>
	''' Counts service invoices whose ReferenceId is the despatch id.
	''' </summary>
	Public Function RecordCountByDespatchId(value As Integer, deletedDate As Date) As Integer
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.InvoiceTypeId("=") = ServiceInvoiceType.ServiceInvoiceTypeIndex.ServiceInvoice
		filterArgs.ReferenceId("=") = value
		Return RecordCount(filterArgs)
	End Function

	''' <summary>
	''' Determines if an invoice has already been created for this receipt. If return is 0, no invoices, therefore valid to re-open receipt
	''' </summary>
	Public Function RecordCountByInwardsReceptId(value As Integer, deletedDate As Date) As Integer
		' The invoice-type condition keeps a despatch or packrun with the same id from being
		' counted.
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.InvoiceTypeId("=") = ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice
		filterArgs.ReferenceId("=") = value
		Return RecordCount(filterArgs)
	End Function

	''' <summary>
	''' Lists inwards invoices for a receipt; the finalised variant below adds the Finalised status
	''' condition.
	''' </summary>
	Public Function ListAsServiceInvoicesByInwardsReceiptId(receiptId As Integer, deletedDate As Date) As Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ReferenceId("=") = receiptId
		filterArgs.InvoiceTypeId("=") = ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice
		Return ListAsServiceInvoices(filterArgs)
	End Function

	Public Function ListAsFinalisedServiceInvoicesByInwardsReceiptId(receiptId As Integer, deletedDate As Date) As Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ReferenceId("=") = receiptId
		filterArgs.ServiceInvoiceStatusId("=") = ServiceInvoiceStatus.ServiceInvoiceStatusIndex.Finalised
		filterArgs.InvoiceTypeId("=") = ServiceInvoiceType.ServiceInvoiceTypeIndex.InwardsInvoice
		Return ListAsServiceInvoices(filterArgs)
	End Function

	''' <summary>
	''' Lists packrun invoices whose ReferenceId is the packrun.
	''' </summary>
	Public Function ListAsServiceInvoicesByPackrunId(packrunId As Integer, deletedDate As Date) As Generic.List(Of ServiceInvoice)
		Dim filterArgs As ServiceInvoice.FilterArguments = New ServiceInvoice.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ReferenceId("=") = packrunId
		filterArgs.InvoiceTypeId("=") = ServiceInvoiceType.ServiceInvoiceTypeIndex.PackrunInvoice
		Return ListAsServiceInvoices(filterArgs)
	End Function

	''' <summary>Sets the status of the invoice to the supplied status</summary>
	Public Shared Function FinaliseInvoices(sysArgs As ISystemArguments, serviceInvoiceIds As Generic.List(Of Integer), status As ServiceInvoiceStatus.ServiceInvoiceStatusIndex) As IMethodResult

		' Each invoice is opened, changed and saved on its own instance without a transaction, so
		' invoices saved before a failure stay saved. Failures are collected and do not stop the
		' loop. The result is GeneralFailure with a message that starts with a header and a blank
		' line, followed by one line per failure in the form number - error.
		Dim results As IMethodResult
		Dim errorMessage As String = String.Format("Error updating the following service invoices:{0}{0}", vbCrLf)
		Dim bError As Boolean = False
		For Each serviceInvoiceId As Integer In serviceInvoiceIds
			Try
				Dim si As ServiceInvoice = New ServiceInvoice(sysArgs)
				results = si.OpenRecord(serviceInvoiceId)
				If results.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("{0} - {1}", si.ServiceInvoiceNumber, results.ErrorMessage))
				si.ServiceInvoiceStatusId = status
				results = si.SaveRecord()
				If results.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(String.Format("{0} - {1}", si.ServiceInvoiceNumber, results.ErrorMessage))
			Catch ex As Exception
				errorMessage = String.Format("{0}{1}{2}", errorMessage, vbCrLf, ex.Message)
				bError = True
			End Try
		Next

		If bError Then
			Return New MethodResult(IMethodResult.MethodResultStatus.GeneralFailure, errorMessage)
		Else
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End If

	End Function


End Class
