' Reads debit cost lines from the view vw_OperationalCostReportDebits into a DataTable for
' reporting. A caller fills a FilterArguments instance through its typed properties, list setters
' and date-range methods. It then passes that instance to ListAsDataTable on an object built with
' the system arguments and transaction the query should run under. ListAsDataTable turns the
' filters into a WHERE clause, adds a fixed 41-column SELECT and a GROUP BY, and runs the query
' through the Torvovia.Core.Data helpers. FieldNames, ListAsDataTableColumnIndex and
' GetPropertysFieldName each describe the view's full 62 columns in one shared order, so they must
' be kept aligned.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Runtime.Serialization

' structure generated from vw_OperationalCostReportDebits

<DataContract>
Public Class vw_OperationalCostReportDebits

	''' <summary>
	''' Maps a member name to the view column a filter expression should use. Most names pass
	''' through unchanged. CustomerId, GlCode, DebitNoteId, AppUserId and DebitTypeId map to
	''' CustomerID, GLCode, DebitNoteID, AppUserID and DebitTypeID, matching FieldNames. A column
	''' added to FieldNames needs a case here, or filtering on it throws.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

		' Only the name is used; the member's declaring type is never checked, so a member of any
		' type with a listed name maps the same way.
		Dim name As String = m.Name

		' The 62 cases run in the same order as ListAsDataTableColumnIndex and FieldNames, from
		' Type at 0 to ExportedDateTime at 61, so the three lists can be checked against each
		' other entry by entry. Each returned literal equals the value of the FieldNames constant
		' with the same name. For example, m.Name "DebitNoteId" returns "DebitNoteID", which is
		' the value of FieldNames.DebitNoteId.
		Select Case name 

			' The view column Type is matched here under its own name, not under the CostLineType
			' alias that ListAsDataTable gives it, so a member named CostLineType has no case and
			' reaches Case Else.
			Case "Type"
				Return "Type"

			Case "TypeId"
				Return "TypeId"

			Case "VendorDueDate"
				Return "VendorDueDate"

			Case "EstimatedArrivalDate"
				Return "EstimatedArrivalDate"

			Case "RequiredDate"
				Return "RequiredDate"

			Case "PackrunStartDate"
				Return "PackrunStartDate"

			Case "PackrunEndDate"
				Return "PackrunEndDate"

			Case "ReceiptedDate"
				Return "ReceiptedDate"

			Case "CustomerCode"
				Return "CustomerCode"

			Case "CustomerDescription"
				Return "CustomerDescription"

			Case "SupplierCode"
				Return "SupplierCode"

			Case "SupplierDescription"
				Return "SupplierDescription"

			Case "GraderCode"
				Return "GraderCode"

			Case "GraderDescription"
				Return "GraderDescription"

			Case "ExternalReference"
				Return "ExternalReference"

			Case "ExternalLoadNumber"
				Return "ExternalLoadNumber"

			' SundryCostTypeCode and the description below map to their view names. Their
			' ListAsDataTable aliases, OperationalCostTypeCode and OperationalCostTypeDescription,
			' have no case and would throw.
			Case "SundryCostTypeCode"
				Return "SundryCostTypeCode"

			Case "SundryCostTypeDescription"
				Return "SundryCostTypeDescription"

			Case "OperationalCostGroupCode"
				Return "OperationalCostGroupCode"

			Case "OperationalCostGroupDescription"
				Return "OperationalCostGroupDescription"

			Case "ChargeMethodCode"
				Return "ChargeMethodCode"

			Case "ChargeMethodDescription"
				Return "ChargeMethodDescription"

			Case "VendorCode"
				Return "VendorCode"

			Case "VendorDescription"
				Return "VendorDescription"

			Case "OperationalCostGroupId"
				Return "OperationalCostGroupId"

			' This is the first of the five cases where the output differs from the input, here
			' only in casing: "CustomerId" becomes "CustomerID". The returned text is the literal
			' written here, not a read of FieldNames.CustomerId, so a change to either one must be
			' copied to the other by hand.
			Case "CustomerId"
				Return "CustomerID"

			Case "OrderDate"
				Return "OrderDate"

			Case "AccountingCode"
				Return "AccountingCode"

			Case "ChargeToBoth"
				Return "ChargeToBoth"

			Case "AccountingDescription"
				Return "AccountingDescription"

			Case "AccountingTaxType"
				Return "AccountingTaxType"

			Case "AlternateAccountingCode"
				Return "AlternateAccountingCode"

			Case "AlternateAccountingTaxType"
				Return "AlternateAccountingTaxType"

			Case "DebitNoteOperationalCostId"
				Return "DebitNoteOperationalCostId"

			Case "SundryCostTypeId"
				Return "SundryCostTypeId"

			Case "Quantity"
				Return "Quantity"

			Case "Rate"
				Return "Rate"

			Case "GstApplicable"
				Return "GstApplicable"

			Case "VendorId"
				Return "VendorId"

			Case "Comment"
				Return "Comment"

			Case "InvoiceNumber"
				Return "InvoiceNumber"

			Case "InvoiceDate"
				Return "InvoiceDate"

			Case "Paid"
				Return "Paid"

			Case "Reference"
				Return "Reference"

			Case "VendorRate"
				Return "VendorRate"

			Case "Exported"
				Return "Exported"

			Case "DeletedDate"
				Return "DeletedDate"

			Case "CreatedDateTime"
				Return "CreatedDateTime"

			' ConcurTimeStamp maps through like any other name, even though its filter property
			' holds a Byte array, because the mapping never looks at the member's type.
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"

			Case "CreditToCustomer"
				Return "CreditToCustomer"

			Case "InternalDebit"
				Return "InternalDebit"

			' GlCode returns "GLCode", with both leading letters upper case. This case and the
			' DebitNoteId, AppUserId and DebitTypeId cases below are the remaining four of the
			' five remapped names.
			Case "GlCode"
				Return "GLCode"

			Case "DebitNoteId"
				Return "DebitNoteID"

			Case "Number"
				Return "Number"

			Case "DebitDate"
				Return "DebitDate"

			Case "AppUserId"
				Return "AppUserID"

			Case "Total"
				Return "Total"

			Case "DebitTypeId"
				Return "DebitTypeID"

			Case "OrderId"
				Return "OrderId"

			Case "Emailed"
				Return "Emailed"

			Case "ExportedFileName"
				Return "ExportedFileName"

			Case "ExportedDateTime"
				Return "ExportedDateTime"

			Case Else
				' Any name not listed ends here. That includes the list members such as TypeIds
				' and CustomerIds, and the RangeSet methods.
				Throw New NotSupportedException("Using the property '" & name & "' in filter expressions is not supported.")

		End Select

	End Function


	''' <summary>
	''' Returns the runtime type name, "vw_OperationalCostReportDebits" for this class, and no row
	''' data.
	''' </summary>
	Public Overrides Function ToString() As String
    
		' The class is not NotInheritable, so for an instance of a derived class this returns the
		' derived type's name rather than TABLE_NAME. No filter, field or row state affects the
		' text.
		Return Me.GetType.Name
    
	End Function

	''' <summary>
	''' Instance access to TABLE_NAME; every instance returns the same value.
	''' </summary>
	Public ReadOnly Property TableName() As String

		Get
			' TABLE_NAME is a Public Const, so other assemblies that read it directly carry a copy
			' of its text taken when they were built. This property reads the text from this
			' assembly at run time. After a change to the constant, only code that goes through
			' TableName sees the new text until those other assemblies are rebuilt.
			Return TABLE_NAME
		End Get

	End Property

	''' <summary>
	''' This name is also the table key under which every FilterArguments property stores and reads
	''' its filter, so the two always change together.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_OperationalCostReportDebits"

	''' <summary>
	''' Set only by the constructor and read here only to pass it to CreateCommand and
	''' ExecuteDataTable. This class never checks it for Nothing, so a Nothing value reaches those
	''' calls unchanged.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Fixed for the life of the instance, so every ListAsDataTable call on one instance passes the
	''' same transaction. Running under a different transaction needs a new instance, because the
	''' field is Private and is assigned only in New.
	''' </summary>
	Private mdbTransaction As DbTransaction

	''' <summary>
	''' Both references are kept and passed unchanged to command creation and execution. This class
	''' never commits, rolls back or disposes either of them, so the caller owns their lifetime.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

		' Neither argument is validated, and nothing touches the database here. A bad argument
		' shows up only when ListAsDataTable first passes it on.
		mSysArgs = sysArgs
		mdbTransaction = transaction

	End Sub

	''' <summary>
	''' Builds a single query and returns its result. The SELECT and GROUP BY text never change;
	''' only the WHERE text and the filter arguments vary between calls. filterArgs is turned into
	''' WHERE text by CreateWhereFromArrayList and is also passed unchanged to CreateCommand,
	''' together with the select, where, order-by and group-by strings. The command is then handed
	''' to ExecuteDataTable with the same system arguments and transaction, and that call's table is
	''' returned as is.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Declared without a value and assigned only after both SQL strings are built. It is the
		' only one of the four query parts that depends on filterArgs.
		Dim strWhere As String

		' Starts empty, then is replaced by the fixed GROUP BY text below before any use, so the
		' empty value is never passed on.
		Dim strGroupBy As String = String.Empty
		' Left empty, so the query has no ORDER BY and row order is whatever the server produces;
		' callers that need an order must sort the returned table.
		Dim strOrderBy As String = String.Empty
		' The FROM clause names the view without a schema, unlike FieldNames.OpenRecordSelect,
		' which uses dbo. SQL Server therefore resolves the name through the default schema of the
		' connection's user, and the two queries can differ if that default is not dbo.
		Dim strSelect As String
		' Three columns are renamed. Type comes back as CostLineType, and SundryCostTypeCode and
		' SundryCostTypeDescription come back as OperationalCostTypeCode and
		' OperationalCostTypeDescription. Code reading the returned table must use these aliases.
		' Filters still name the view columns, since a WHERE clause cannot see SELECT aliases.
		strSelect = "
			SELECT
				vw_OperationalCostReportDebits.Type AS CostLineType,
				vw_OperationalCostReportDebits.VendorRate,
				vw_OperationalCostReportDebits.InvoiceNumber,
				vw_OperationalCostReportDebits.Comment,
				vw_OperationalCostReportDebits.Reference,
				vw_OperationalCostReportDebits.VendorDueDate,
				vw_OperationalCostReportDebits.Rate,
				vw_OperationalCostReportDebits.Quantity,
				vw_OperationalCostReportDebits.Number,
				vw_OperationalCostReportDebits.DebitDate,
				vw_OperationalCostReportDebits.EstimatedArrivalDate,
				vw_OperationalCostReportDebits.RequiredDate,
				vw_OperationalCostReportDebits.PackrunStartDate,
				vw_OperationalCostReportDebits.PackrunEndDate,
				vw_OperationalCostReportDebits.ReceiptedDate,
				vw_OperationalCostReportDebits.CustomerCode,
				vw_OperationalCostReportDebits.CustomerDescription,
				vw_OperationalCostReportDebits.SupplierCode,
				vw_OperationalCostReportDebits.SupplierDescription,
				vw_OperationalCostReportDebits.GraderCode,
				vw_OperationalCostReportDebits.GraderDescription,
				vw_OperationalCostReportDebits.ExternalReference,
				vw_OperationalCostReportDebits.ExternalLoadNumber,
				vw_OperationalCostReportDebits.SundryCostTypeCode AS OperationalCostTypeCode,
				vw_OperationalCostReportDebits.SundryCostTypeDescription AS OperationalCostTypeDescription,
				vw_OperationalCostReportDebits.OperationalCostGroupCode,
				vw_OperationalCostReportDebits.OperationalCostGroupDescription,
				vw_OperationalCostReportDebits.ChargeMethodCode,
				vw_OperationalCostReportDebits.ChargeMethodDescription,
				vw_OperationalCostReportDebits.VendorCode,
				vw_OperationalCostReportDebits.VendorDescription,
				vw_OperationalCostReportDebits.GstApplicable,
				vw_OperationalCostReportDebits.InternalDebit,
				vw_OperationalCostReportDebits.CreditToCustomer,
				vw_OperationalCostReportDebits.Total,
				vw_OperationalCostReportDebits.OrderDate,
				vw_OperationalCostReportDebits.AccountingCode,
				vw_OperationalCostReportDebits.AccountingDescription,
				vw_OperationalCostReportDebits.AccountingTaxType,
				vw_OperationalCostReportDebits.AlternateAccountingCode,
				vw_OperationalCostReportDebits.AlternateAccountingTaxType
			FROM
				vw_OperationalCostReportDebits
			
			"
		' Every selected column is listed here and nothing is aggregated. DebitNoteOperationalCostId
		' is grouped on too, so two debit lines that agree on all 41 output columns still come back
		' as separate rows when their DebitNoteOperationalCostId values differ. An example is the
		' same number, rate, quantity and total. A column added to the SELECT must
		' be added here too, under its view name rather than its alias, or the server rejects the
		' query.
		strGroupBy = "
			GROUP BY
				vw_OperationalCostReportDebits.Type,
				vw_OperationalCostReportDebits.VendorRate,
				vw_OperationalCostReportDebits.InvoiceNumber,
				vw_OperationalCostReportDebits.Comment,
				vw_OperationalCostReportDebits.Reference,
				vw_OperationalCostReportDebits.VendorDueDate,
				vw_OperationalCostReportDebits.Rate,
				vw_OperationalCostReportDebits.Quantity,
				vw_OperationalCostReportDebits.Number,
				vw_OperationalCostReportDebits.DebitDate,
				vw_OperationalCostReportDebits.EstimatedArrivalDate,
				vw_OperationalCostReportDebits.RequiredDate,
				vw_OperationalCostReportDebits.PackrunStartDate,
				vw_OperationalCostReportDebits.PackrunEndDate,
				vw_OperationalCostReportDebits.ReceiptedDate,
				vw_OperationalCostReportDebits.CustomerCode,
				vw_OperationalCostReportDebits.CustomerDescription,
				vw_OperationalCostReportDebits.SupplierCode,
				vw_OperationalCostReportDebits.SupplierDescription,
				vw_OperationalCostReportDebits.GraderCode,
				vw_OperationalCostReportDebits.GraderDescription,
				vw_OperationalCostReportDebits.ExternalReference,
				vw_OperationalCostReportDebits.ExternalLoadNumber,
				vw_OperationalCostReportDebits.SundryCostTypeCode,
				vw_OperationalCostReportDebits.SundryCostTypeDescription,
				vw_OperationalCostReportDebits.OperationalCostGroupCode,
				vw_OperationalCostReportDebits.OperationalCostGroupDescription,
				vw_OperationalCostReportDebits.ChargeMethodCode,
				vw_OperationalCostReportDebits.ChargeMethodDescription,
				vw_OperationalCostReportDebits.VendorCode,
				vw_OperationalCostReportDebits.VendorDescription,
				vw_OperationalCostReportDebits.Total,
				vw_OperationalCostReportDebits.OrderDate,
				vw_OperationalCostReportDebits.AccountingCode,
				vw_OperationalCostReportDebits.AccountingDescription,
				vw_OperationalCostReportDebits.AccountingTaxType,
				vw_OperationalCostReportDebits.AlternateAccountingCode,
				vw_OperationalCostReportDebits.AlternateAccountingTaxType,
				vw_OperationalCostReportDebits.GstApplicable,
				vw_OperationalCostReportDebits.InternalDebit,
				vw_OperationalCostReportDebits.CreditToCustomer,
				vw_OperationalCostReportDebits.DebitNoteOperationalCostId
		"
		' The WHERE text is built from filterArgs before the command exists. The same filterArgs
		' is then passed to CreateCommand, so both must come from one instance, filled before this
		' call.
		strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		' The Try covers only command creation and execution. CreateWhereFromArrayList runs above
		' it, so an exception while building the WHERE text reaches the caller with its own type
		' and stack trace. An exception from the two calls below instead comes back in the form
		' the Catch gives it.
		Try
			' Using disposes the command once ExecuteDataTable returns; the DataTable handed back
			' is disconnected and stays usable after that.
			Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
				' A Return inside Using computes the table first, then disposes the command, then
				' leaves the method. An exception raised during disposal passes through the same
				' Catch as one from the query itself.
				Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
		Catch ex As Exception
			' Callers receive a plain Exception that carries only the message text. The original
			' exception type, stack trace and inner exception are not attached, so a caller cannot
			' catch DbException or another specific type from this method.
			Throw New Exception(ex.Message)
		End Try

	End Function

	''' <summary>
	''' These ordinals follow the 62-column order of FieldNames.ToArray and OpenRecordSelect, 0 to
	''' 61. They do not follow the 41-column SELECT in ListAsDataTable. In a table from
	''' ListAsDataTable, position 1 holds VendorRate while TypeId is 1 here, so read those tables by
	''' column name. A column added or moved must be changed here, in ToArray, in OpenRecordSelect
	''' and in GetPropertysFieldName together.
	''' </summary>
	Enum ListAsDataTableColumnIndex As Integer

		''' <summary>
		''' Type at 0 is the only ordinal that points at the same column in a ListAsDataTable
		''' result, where that column is named CostLineType. Every other ordinal from 1 to 40 points
		''' at a different column there, and 41 to 61 lie past that table's last column at 40. For
		''' example, CustomerCode is 8 here, but column 8 of a ListAsDataTable table is Number, and
		''' CustomerCode sits at 15.
		''' </summary>
		Type = 0
		TypeId = 1
		VendorDueDate = 2
		EstimatedArrivalDate = 3
		RequiredDate = 4
		PackrunStartDate = 5
		PackrunEndDate = 6
		ReceiptedDate = 7
		CustomerCode = 8
		CustomerDescription = 9
		SupplierCode = 10
		SupplierDescription = 11
		GraderCode = 12
		GraderDescription = 13
		ExternalReference = 14
		ExternalLoadNumber = 15
		SundryCostTypeCode = 16
		SundryCostTypeDescription = 17
		OperationalCostGroupCode = 18
		OperationalCostGroupDescription = 19
		ChargeMethodCode = 20
		ChargeMethodDescription = 21
		VendorCode = 22
		VendorDescription = 23
		''' <summary>
		''' OperationalCostGroupId is one of 21 members here with no column in a ListAsDataTable
		''' result. The others are TypeId, CustomerId, ChargeToBoth, DebitNoteOperationalCostId,
		''' SundryCostTypeId, VendorId, InvoiceDate, Paid, Exported, DeletedDate, CreatedDateTime,
		''' ConcurTimeStamp, GlCode, DebitNoteId, AppUserId, DebitTypeId, OrderId, Emailed,
		''' ExportedFileName and ExportedDateTime. These ordinals fit only tables shaped like the
		''' OpenRecordSelect query.
		''' </summary>
		OperationalCostGroupId = 24
		CustomerId = 25
		OrderDate = 26
		AccountingCode = 27
		ChargeToBoth = 28
		AccountingDescription = 29
		AccountingTaxType = 30
		AlternateAccountingCode = 31
		AlternateAccountingTaxType = 32
		DebitNoteOperationalCostId = 33
		SundryCostTypeId = 34
		Quantity = 35
		Rate = 36
		GstApplicable = 37
		VendorId = 38
		Comment = 39
		InvoiceNumber = 40
		InvoiceDate = 41
		Paid = 42
		Reference = 43
		VendorRate = 44
		Exported = 45
		DeletedDate = 46
		CreatedDateTime = 47
		ConcurTimeStamp = 48
		CreditToCustomer = 49
		InternalDebit = 50
		GlCode = 51
		DebitNoteId = 52
		Number = 53
		DebitDate = 54
		AppUserId = 55
		Total = 56
		DebitTypeId = 57
		OrderId = 58
		Emailed = 59
		ExportedFileName = 60
		''' <summary>
		''' 61 is the last ordinal, so there are 62 members, matching the 62 names returned by
		''' ToArray and the 62 columns of OpenRecordSelect.
		''' </summary>
		ExportedDateTime = 61

	End Enum


	''' <summary>
	''' Column names as they appear in the view. Five differ from the member name only in casing:
	''' CustomerID, GLCode, DebitNoteID, AppUserID and DebitTypeID. Use the constant, not the member
	''' name, when naming a column in SQL or in a returned table.
	''' </summary>
	Public Class FieldNames

		''' <summary>
		''' In a ListAsDataTable table this column is named CostLineType, so indexing a DataRow
		''' there with FieldNames.Type finds no column and throws. The constant fits filters and
		''' results of the OpenRecordSelect query.
		''' </summary>
		Public Const Type As String = "Type"
		Public Const TypeId As String = "TypeId"
		Public Const VendorDueDate As String = "VendorDueDate"
		Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
		Public Const RequiredDate As String = "RequiredDate"
		Public Const PackrunStartDate As String = "PackrunStartDate"
		Public Const PackrunEndDate As String = "PackrunEndDate"
		Public Const ReceiptedDate As String = "ReceiptedDate"
		Public Const CustomerCode As String = "CustomerCode"
		Public Const CustomerDescription As String = "CustomerDescription"
		Public Const SupplierCode As String = "SupplierCode"
		Public Const SupplierDescription As String = "SupplierDescription"
		Public Const GraderCode As String = "GraderCode"
		Public Const GraderDescription As String = "GraderDescription"
		Public Const ExternalReference As String = "ExternalReference"
		Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
		''' <summary>
		''' In ListAsDataTable output this column is aliased OperationalCostTypeCode, and the
		''' description below becomes OperationalCostTypeDescription. Under these constants the two
		''' columns are found only in filters and in OpenRecordSelect results.
		''' </summary>
		Public Const SundryCostTypeCode As String = "SundryCostTypeCode"
		Public Const SundryCostTypeDescription As String = "SundryCostTypeDescription"
		Public Const OperationalCostGroupCode As String = "OperationalCostGroupCode"
		Public Const OperationalCostGroupDescription As String = "OperationalCostGroupDescription"
		Public Const ChargeMethodCode As String = "ChargeMethodCode"
		Public Const ChargeMethodDescription As String = "ChargeMethodDescription"
		Public Const VendorCode As String = "VendorCode"
		Public Const VendorDescription As String = "VendorDescription"
		Public Const OperationalCostGroupId As String = "OperationalCostGroupId"
		''' <summary>
		''' This is one of the five values whose casing differs from the constant's own name. Code
		''' that builds a column name from the member name "CustomerId" gets different text from
		''' this constant. GetPropertysFieldName returns this constant's text for that member.
		''' </summary>
		Public Const CustomerId As String = "CustomerID"
		Public Const OrderDate As String = "OrderDate"
		Public Const AccountingCode As String = "AccountingCode"
		Public Const ChargeToBoth As String = "ChargeToBoth"
		Public Const AccountingDescription As String = "AccountingDescription"
		Public Const AccountingTaxType As String = "AccountingTaxType"
		Public Const AlternateAccountingCode As String = "AlternateAccountingCode"
		Public Const AlternateAccountingTaxType As String = "AlternateAccountingTaxType"
		Public Const DebitNoteOperationalCostId As String = "DebitNoteOperationalCostId"
		Public Const SundryCostTypeId As String = "SundryCostTypeId"
		Public Const Quantity As String = "Quantity"
		Public Const Rate As String = "Rate"
		Public Const GstApplicable As String = "GstApplicable"
		Public Const VendorId As String = "VendorId"
		Public Const Comment As String = "Comment"
		Public Const InvoiceNumber As String = "InvoiceNumber"
		Public Const InvoiceDate As String = "InvoiceDate"
		Public Const Paid As String = "Paid"
		Public Const Reference As String = "Reference"
		Public Const VendorRate As String = "VendorRate"
		Public Const Exported As String = "Exported"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const CreditToCustomer As String = "CreditToCustomer"
		Public Const InternalDebit As String = "InternalDebit"
		''' <summary>
		''' GLCode is not selected by ListAsDataTable, so this name is used only in OpenRecordSelect
		''' and in filters keyed through it.
		''' </summary>
		Public Const GlCode As String = "GLCode"
		Public Const DebitNoteId As String = "DebitNoteID"
		Public Const Number As String = "Number"
		Public Const DebitDate As String = "DebitDate"
		Public Const AppUserId As String = "AppUserID"
		Public Const Total As String = "Total"
		Public Const DebitTypeId As String = "DebitTypeID"
		Public Const OrderId As String = "OrderId"
		Public Const Emailed As String = "Emailed"
		Public Const ExportedFileName As String = "ExportedFileName"
		Public Const ExportedDateTime As String = "ExportedDateTime"

		''' <summary>
		''' Reads all 62 columns under their view names, schema-qualified with dbo. It has no WHERE,
		''' grouping or aliases, so unlike ListAsDataTable it returns every row of the view,
		''' duplicates included, in the column order of ListAsDataTableColumnIndex.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  Type, TypeId, VendorDueDate, EstimatedArrivalDate, RequiredDate, PackrunStartDate, PackrunEndDate, ReceiptedDate, CustomerCode, CustomerDescription, SupplierCode, SupplierDescription, GraderCode, GraderDescription, ExternalReference, ExternalLoadNumber, SundryCostTypeCode, SundryCostTypeDescription, OperationalCostGroupCode, OperationalCostGroupDescription, ChargeMethodCode, ChargeMethodDescription, VendorCode, VendorDescription, OperationalCostGroupId, CustomerID, OrderDate, AccountingCode, ChargeToBoth, AccountingDescription, AccountingTaxType, AlternateAccountingCode, AlternateAccountingTaxType, DebitNoteOperationalCostId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalDebit, GLCode, DebitNoteID, Number, DebitDate, AppUserID, Total, DebitTypeID, OrderId, Emailed, ExportedFileName, ExportedDateTime FROM dbo.vw_OperationalCostReportDebits"

		''' <summary>
		''' Builds a new array on each call, so a caller may change it without affecting others; the
		''' element order matches ListAsDataTableColumnIndex.
		''' </summary>
		Public Shared Function ToArray() As String()
			' Element i holds the column name for ListAsDataTableColumnIndex value i. For example,
			' ToArray()(CInt(ListAsDataTableColumnIndex.CustomerId)) is element 25, "CustomerID",
			' and element 51 is "GLCode". The elements are the constants' values, not the member
			' names.
			Return New String() {Type, TypeId, VendorDueDate, EstimatedArrivalDate, RequiredDate, PackrunStartDate, PackrunEndDate, ReceiptedDate, CustomerCode, CustomerDescription, SupplierCode, SupplierDescription, GraderCode, GraderDescription, ExternalReference, ExternalLoadNumber, SundryCostTypeCode, SundryCostTypeDescription, OperationalCostGroupCode, OperationalCostGroupDescription, ChargeMethodCode, ChargeMethodDescription, VendorCode, VendorDescription, OperationalCostGroupId, CustomerId, OrderDate, AccountingCode, ChargeToBoth, AccountingDescription, AccountingTaxType, AlternateAccountingCode, AlternateAccountingTaxType, DebitNoteOperationalCostId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalDebit, GlCode, DebitNoteId, Number, DebitDate, AppUserId, Total, DebitTypeId, OrderId, Emailed, ExportedFileName, ExportedDateTime}
		End Function

	End Class 'FieldNames

	''' <summary>
	''' Typed filters for ListAsDataTable. Each property records a condition on one view column,
	''' keyed by TABLE_NAME and the FieldNames constant. arithOperator, "=" unless given, sets the
	''' comparison. Filters may name columns that ListAsDataTable does not return, such as TypeId,
	''' Paid or DeletedDate.
	''' </summary>
	Public Class FilterArguments

		Inherits Torvovia.Core.FilterArguments

		''' <summary>
		''' This is the default property, so an instance can be indexed directly: f("&lt;&gt;") =
		''' "X" sets a Type filter with the operator &lt;&gt;. It filters the view's Type column,
		''' which ListAsDataTable returns as CostLineType.
		''' </summary>
		<System.ComponentModel.DisplayName("False")>
		<RadPropertyKey("vw_OperationalCostReportDebits", "Type")>
		Public Property [Type](Optional ByVal arithOperator As String = "=") As String

			Get
				' The empty string is the default handed to GetFilterValue. The other getters pass
				' 0, Decimal.Zero, False, DateTime.MinValue or Nothing for their types. If that
				' default is what an unset filter yields, a filter set to the same value cannot be
				' told apart from no filter by reading the getter.
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Type, "")
			End Get

			Set(ByVal value As String)
				' DbType.AnsiString sends the value as a non-Unicode string, so characters outside
				' the database code page do not survive. This applies to every string filter in
				' this class.
				SetFilter(TABLE_NAME, FieldNames.Type, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Uses DbType.Int32 with a getter default of 0, so a TypeId filter of 0 and no filter may
		''' read back alike. TypeId is not among the columns ListAsDataTable returns, so this filter
		''' narrows rows by a value the caller cannot see in the result.
		''' </summary>
		Public Property [TypeId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TypeId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		''' <summary>
		''' Sets a list of IDs against the same TypeId column as the single-value property above.
		''' There is no getter, so a list filter cannot be read back through this class. The same
		''' holds for every other Ids property here.
		''' </summary>
		Public WriteOnly Property [TypeIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				' The two trailing arguments are both the property's own name. Each of the ten Ids
				' setters in this class passes its own name in both places, and each pairs with an
				' Integer property on the same FieldNames key. A new list property should follow
				' the same pattern.
				SetFilter(TABLE_NAME, FieldNames.TypeId, DbType.Int32, value, arithOperator, "TypeIds", "TypeIds")
			End Set

		End Property

		''' <summary>
		''' VendorDueDate is returned by ListAsDataTable and is one of the GROUP BY columns, so a
		''' filtered value can be checked against the returned rows.
		''' </summary>
		Public Property [VendorDueDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.VendorDueDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				' DbType.DateTime maps to the SQL Server datetime type, whose range starts in
				' 1753. DateTime.MinValue, the getter's default, is therefore not a value that can
				' be sent as a filter. This holds for every date filter here.
				SetFilter(TABLE_NAME, FieldNames.VendorDueDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Filters VendorDueDate between fromDate and toDate as one condition, separate from the
		''' single-value VendorDueDate property above. Each other RangeSet method does the same for
		''' its own column.
		''' </summary>
		Public Sub VendorDueDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			' fromDate and toDate are passed on in that order, and no check here stops fromDate
			' from being later than toDate. No arithOperator is taken. Each of the twelve RangeSet
			' methods in this class has this same shape.
			SetDateRange(TABLE_NAME, FieldNames.VendorDueDate, fromDate, toDate)
		End Sub

		Public Property [EstimatedArrivalDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.EstimatedArrivalDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
		End Sub

		Public Property [RequiredDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.RequiredDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub RequiredDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)
		End Sub

		Public Property [PackrunStartDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackrunStartDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.PackrunStartDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub PackrunStartDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.PackrunStartDate, fromDate, toDate)
		End Sub

		Public Property [PackrunEndDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackrunEndDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.PackrunEndDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub PackrunEndDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.PackrunEndDate, fromDate, toDate)
		End Sub

		Public Property [ReceiptedDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ReceiptedDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub ReceiptedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
		End Sub

		''' <summary>
		''' CustomerCode filters on the code text, keyed as "CustomerCode", which is separate from
		''' the "CustomerID" key used by CustomerId and CustomerIds.
		''' </summary>
		Public Property [CustomerCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [CustomerDescription](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [SupplierCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [SupplierDescription](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [GraderCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.GraderCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [GraderDescription](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [ExternalReference](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalReference, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ExternalReference, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [ExternalLoadNumber](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalLoadNumber, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ExternalLoadNumber, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [SundryCostTypeCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SundryCostTypeCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SundryCostTypeCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [SundryCostTypeDescription](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SundryCostTypeDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.SundryCostTypeDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [OperationalCostGroupCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OperationalCostGroupCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [OperationalCostGroupDescription](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OperationalCostGroupDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [ChargeMethodCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ChargeMethodCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ChargeMethodCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [ChargeMethodDescription](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ChargeMethodDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ChargeMethodDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [VendorCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.VendorCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [VendorDescription](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.VendorDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' The group id can be filtered even though ListAsDataTable returns only the group's code
		''' and description. A caller can therefore select by id and read the matching code from the
		''' result.
		''' </summary>
		Public Property [OperationalCostGroupId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OperationalCostGroupId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		Public WriteOnly Property [OperationalCostGroupIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.OperationalCostGroupId, DbType.Int32, value, arithOperator, "OperationalCostGroupIds", "OperationalCostGroupIds")
			End Set

		End Property

		''' <summary>
		''' Getter and setter both pass FieldNames.CustomerId, so both work under "CustomerID".
		''' CustomerIds below uses the same key.
		''' </summary>
		Public Property [CustomerId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
			End Get

			Set(ByVal value As Integer)
				' FieldNames.CustomerId is "CustomerID", so the stored filter carries the view's
				' casing rather than the member name.
				SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		Public WriteOnly Property [CustomerIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
			End Set

		End Property

		Public Property [OrderDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.OrderDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
		End Sub

		Public Property [AccountingCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.AccountingCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' A Boolean filter has no unset value of its own type. Assigning False calls SetFilter
		''' with False just as True does, and the getter returns False both for that case and as its
		''' default. ChargeToBoth is not returned by ListAsDataTable.
		''' </summary>
		Public Property [ChargeToBoth](Optional ByVal arithOperator As String = "=") As Boolean

			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ChargeToBoth, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.ChargeToBoth, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		Public Property [AccountingDescription](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingDescription, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.AccountingDescription, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [AccountingTaxType](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingTaxType, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.AccountingTaxType, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [AlternateAccountingCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AlternateAccountingCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.AlternateAccountingCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [AlternateAccountingTaxType](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AlternateAccountingTaxType, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.AlternateAccountingTaxType, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' ListAsDataTable groups on this column but does not return it. A filter here narrows the
		''' grouped result to rows that carry the given id or ids, even though the id is absent from
		''' the returned table.
		''' </summary>
		Public Property [DebitNoteOperationalCostId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DebitNoteOperationalCostId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.DebitNoteOperationalCostId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		Public WriteOnly Property [DebitNoteOperationalCostIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.DebitNoteOperationalCostId, DbType.Int32, value, arithOperator, "DebitNoteOperationalCostIds", "DebitNoteOperationalCostIds")
			End Set

		End Property

		Public Property [SundryCostTypeId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SundryCostTypeId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		Public WriteOnly Property [SundryCostTypeIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
			End Set

		End Property

		''' <summary>
		''' Sent as DbType.Decimal. With an arithOperator such as "&gt;", as in f.Quantity("&gt;") =
		''' 10D, the condition uses &gt; in place of the default =.
		''' </summary>
		Public Property [Quantity](Optional ByVal arithOperator As String = "=") As Decimal

			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, Decimal.Zero)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		Public Property [Rate](Optional ByVal arithOperator As String = "=") As Decimal

			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, Decimal.Zero)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' GstApplicable is both filterable and returned, and it is one of the GROUP BY columns, so
		''' rows split on its value.
		''' </summary>
		Public Property [GstApplicable](Optional ByVal arithOperator As String = "=") As Boolean

			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		Public Property [VendorId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VendorId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.VendorId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		Public WriteOnly Property [VendorIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.VendorId, DbType.Int32, value, arithOperator, "VendorIds", "VendorIds")
			End Set

		End Property

		''' <summary>
		''' Comment is a free-text column, sent as AnsiString with "=" by default, so without
		''' another operator the condition is a plain equality on the whole text.
		''' </summary>
		Public Property [Comment](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.Comment, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [InvoiceNumber](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [InvoiceDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.InvoiceDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
		End Sub

		''' <summary>
		''' Paid is not returned by ListAsDataTable, so rows chosen by this filter do not show the
		''' flag that selected them.
		''' </summary>
		Public Property [Paid](Optional ByVal arithOperator As String = "=") As Boolean

			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Paid, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.Paid, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		Public Property [Reference](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Reference, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.Reference, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [VendorRate](Optional ByVal arithOperator As String = "=") As Decimal

			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.VendorRate, Decimal.Zero)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.VendorRate, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Exported, like Paid and Emailed, is a Boolean column that can be filtered but is absent
		''' from ListAsDataTable's output.
		''' </summary>
		Public Property [Exported](Optional ByVal arithOperator As String = "=") As Boolean

			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				' ListAsDataTable adds no DeletedDate condition of its own, so any exclusion of
				' deleted lines comes from this filter or from the view.
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()

			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get

			Set(ByVal value As Byte())
				' The value is compared as raw bytes with DbType.Binary; the getter default is
				' Nothing, not an empty array.
				SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set

		End Property

		Public Property [CreditToCustomer](Optional ByVal arithOperator As String = "=") As Boolean

			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.CreditToCustomer, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.CreditToCustomer, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		Public Property [InternalDebit](Optional ByVal arithOperator As String = "=") As Boolean

			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.InternalDebit, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.InternalDebit, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Stored under "GLCode", the view's casing, though the property is spelled GlCode;
		''' GetPropertysFieldName maps the member the same way.
		''' </summary>
		Public Property [GlCode](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GlCode, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.GlCode, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Stored under "DebitNoteID". DebitNoteIds below uses the same key, and neither value
		''' appears among ListAsDataTable's columns.
		''' </summary>
		Public Property [DebitNoteId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DebitNoteId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.DebitNoteId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		Public WriteOnly Property [DebitNoteIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.DebitNoteId, DbType.Int32, value, arithOperator, "DebitNoteIds", "DebitNoteIds")
			End Set

		End Property

		''' <summary>
		''' Number is typed String here and sent as AnsiString, like the other text filters, not
		''' with a numeric DbType.
		''' </summary>
		Public Property [Number](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Number, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.Number, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property [DebitDate](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DebitDate, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.DebitDate, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		Public Sub DebitDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.DebitDate, fromDate, toDate)
		End Sub

		''' <summary>
		''' Stored under "AppUserID", the view's casing. The column is not in ListAsDataTable's
		''' output.
		''' </summary>
		Public Property [AppUserId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.AppUserId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.AppUserId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		Public WriteOnly Property [AppUserIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.AppUserId, DbType.Int32, value, arithOperator, "AppUserIds", "AppUserIds")
			End Set

		End Property

		''' <summary>
		''' Total is both filterable and returned. For example, f.Total("&gt;=") = 100D selects
		''' lines whose Total is at least 100, and Total is also one of the GROUP BY columns.
		''' </summary>
		Public Property [Total](Optional ByVal arithOperator As String = "=") As Decimal

			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Total, Decimal.Zero)
			End Get

			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Total, DbType.Decimal, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' Stored under "DebitTypeID", the last of the five keys whose casing differs from the
		''' member name.
		''' </summary>
		Public Property [DebitTypeId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DebitTypeId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.DebitTypeId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		Public WriteOnly Property [DebitTypeIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.DebitTypeId, DbType.Int32, value, arithOperator, "DebitTypeIds", "DebitTypeIds")
			End Set

		End Property

		''' <summary>
		''' OrderId keeps the member's own casing, "OrderId", unlike CustomerId or DebitNoteId.
		''' </summary>
		Public Property [OrderId](Optional ByVal arithOperator As String = "=") As Integer

			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
			End Get

			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
			End Set

		End Property


		Public WriteOnly Property [OrderIds](Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)

			Set(ByVal value As System.Collections.Generic.List(Of Integer))
				SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
			End Set

		End Property

		Public Property [Emailed](Optional ByVal arithOperator As String = "=") As Boolean

			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Emailed, False)
			End Get

			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.Emailed, DbType.Boolean, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' ExportedFileName is a text filter on a column that ListAsDataTable does not return.
		''' </summary>
		Public Property [ExportedFileName](Optional ByVal arithOperator As String = "=") As String

			Get
				Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExportedFileName, "")
			End Get

			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.ExportedFileName, DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' ExportedDateTime uses DbType.DateTime like the other date filters and is absent from
		''' ListAsDataTable's output.
		''' </summary>
		Public Property [ExportedDateTime](Optional ByVal arithOperator As String = "=") As DateTime

			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ExportedDateTime, DateTime.MinValue)
			End Get

			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, FieldNames.ExportedDateTime, DbType.DateTime, value, arithOperator)
			End Set

		End Property

		''' <summary>
		''' This is the last of the twelve RangeSet methods. Every DateTime property in this class
		''' has exactly one, built the same way with SetDateRange and the property's FieldNames key.
		''' </summary>
		Public Sub ExportedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.ExportedDateTime, fromDate, toDate)
		End Sub

	End Class 'FilterArguments

End Class
