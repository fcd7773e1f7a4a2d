' Reads invoice lines from the vw_InvoiceLinesExport view into a DataTable. When the type filter
' allows it, the code also appends rows built from vw_PurchaseOrderGroupsData, so both sources
' arrive in one table with the same columns. ListAsDataTable first runs the view query with the
' caller's filters. It then rewrites those same filter objects in place to target the purchase
' order group data, and maps each returned row onto the view's column layout. The nested
' FieldNames and FilterArguments classes supply the column spellings and the typed filter setters.
' The system arguments and transaction given to the constructor are shared by every query the
' instance runs.
Imports System.Runtime.Serialization
Imports System.Reflection
Imports DorleZa.DapperObjects

<DataContract()>
Public Class vw_InvoiceLinesExport

	''' <summary>
	''' System arguments handed to every Torvovia.Core.Data call, to the nested
	''' vw_PurchaseOrderGroupsData reader and to Registry.AppReg; set only by the constructor.
	''' </summary>
	Private mSysArgs As Torvovia.Interfaces.ISystemArguments
	''' <summary>
	''' Transaction passed with mSysArgs to the view query and to the nested purchase order group
	''' read, so both reads share it.
	''' </summary>
	Private mdbTransaction As System.Data.Common.DbTransaction
	
''' <summary>
''' Translates a property member's name to the view column it filters on. Most names map to
''' themselves; the exceptions are GstApplicable, OrderId, PoNumber and OrderUnitTypeId, whose
''' columns are spelled GSTApplicable, OrderID, PONumber and OrderUnitTypeID. Any member not listed,
''' for example this class's own TableName property, falls through to Case Else and throws, so a new
''' filterable column needs a case here as well as entries in FieldNames and the enum.
''' </summary>
Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

	Select Case m.Name
		Case "Id"
		Return "Id"
		Case "InvoiceNumber"
		Return "InvoiceNumber"
		Case "InvoiceDate"
		Return "InvoiceDate"
		Case "ProductCode"
		Return "ProductCode"
		Case "ProductDescription"
		Return "ProductDescription"
		Case "Quantity"
		Return "Quantity"
		Case "UnitPrice"
		Return "UnitPrice"
		Case "GstApplicable"
		' Column spelling differs from the member name here; the returned string matches
		' FieldNames.GstApplicable and the column named in the SELECT.
		Return "GSTApplicable"
		Case "Amount"
		Return "Amount"
		Case "Code"
		Return "Code"
		Case "Selected"
		Return "Selected"
		Case "TypeId"
		Return "TypeId"
		Case "Type"
		Return "Type"
		Case "Reference"
		Return "Reference"
		Case "DebtorId"
		Return "DebtorId"
		Case "Debtor"
		Return "Debtor"
		Case "SupplierId"
		Return "SupplierId"
		Case "Supplier"
		Return "Supplier"
		Case "CustomerId"
		Return "CustomerId"
		Case "Customer"
		Return "Customer"
		Case "Exported"
		Return "Exported"
		Case "GstApplicableProduct"
		Return "GstApplicableProduct"
		Case "GstAmount"
		Return "GstAmount"
		Case "ExcludeFromAccountingExport"
		Return "ExcludeFromAccountingExport"
		Case "OrderId"
		Return "OrderID"
		Case "OrderNumber"
		Return "OrderNumber"
		Case "OrderDate"
		Return "OrderDate"
		Case "GenerateSingleSalesInvoice"
		Return "GenerateSingleSalesInvoice"
		Case "PoNumber"
		Return "PONumber"
		Case "Account"
		Return "Account"
		Case "AccountDescription"
		Return "AccountDescription"
		Case "SubAccount"
		Return "SubAccount"
		Case "Branch"
		Return "Branch"
		Case "OrderUnitTypeId"
		Return "OrderUnitTypeID"
		Case "LineNumber"
		Return "LineNumber"
		Case Else
			' Reached for any unmapped member; the message names the member so the failing filter
			' expression can be traced.
			Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
	End Select

End Function

	''' <summary>
	''' Returns the bare type name, vw_InvoiceLinesExport, since the instance holds no row values of
	''' its own, only the system arguments and transaction.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	''' <summary>
	''' Instance access to TABLE_NAME, the same key every FilterArguments getter and setter passes.
	''' </summary>
	Public ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' View name used as the table key by every FilterArguments member; the SQL in ListAsDataTable
	''' spells the view as dbo.vw_InvoiceLinesExport directly rather than using this constant.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_InvoiceLinesExport"

	''' <summary>
	''' Ordinal positions of the columns in the DataTable returned by ListAsDataTable, matching the
	''' SELECT order from Id at 0 to LineNumber at 34. The query's final column, GLCode, sits at 35
	''' and has no member here. Reordering the SELECT shifts these positions.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		Id = 0
		InvoiceNumber = 1
		InvoiceDate = 2
		ProductCode = 3
		ProductDescription = 4
		Quantity = 5
		UnitPrice = 6
		GstApplicable = 7
		Amount = 8
		Code = 9
		Selected = 10
		TypeId = 11
		Type = 12
		Reference = 13
		DebtorId = 14
		Debtor = 15
		SupplierId = 16
		Supplier = 17
		CustomerId = 18
		Customer = 19
		Exported = 20
		GstApplicableProduct = 21
		GstAmount = 22
		ExcludeFromAccountingExport = 23
		OrderId = 24
		OrderNumber = 25
		OrderDate = 26
		GenerateSingleSalesInvoice = 27
		PoNumber = 28
		Account = 29
		AccountDescription = 30
		SubAccount = 31
		Branch = 32
		OrderUnitTypeId = 33
		LineNumber = 34
	End Enum

	''' <summary>
	''' Returns the view rows matching filterArgs. Unless a TypeId filter names a type other than 5
	''' or 7, it then adds finalised purchase order group rows read with the same transaction.
	''' filterArgs is modified during the call: afterwards its parameters point at
	''' vw_PurchaseOrderGroupsData, only the InvoiceDate, SupplierId, Exported and
	''' PurchaseOrderGroupId filters remain, and a Finalised filter has been added when the append
	''' ran. ignoreZeroPriceValidation is only forwarded to ListAsDataTableUnGrouped.
	''' </summary>
	Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments, Optional ignoreZeroPriceValidation As Boolean = False) As DataTable

		Dim KeyFieldSelectBlock As String = String.Empty 
		' The sort applies to the view query only; purchase order group rows added later are not
		' sorted in among these.
		Dim KeyFieldOrderBlock As String = "ORDER BY dbo.vw_InvoiceLinesExport.InvoiceDate"
		Dim SelectStr As String
		Dim Results As DataTable
		' Lists the 35 columns in ListAsDataTableColumnIndex order plus GLCode, which only this
		' query returns. The appended rows are written by column name into this table's schema, so
		' every column they set must be present here.
		SelectStr = "SELECT " & _
			" dbo.vw_InvoiceLinesExport.Id, " & _
			"dbo.vw_InvoiceLinesExport.InvoiceNumber, " & _
			"dbo.vw_InvoiceLinesExport.InvoiceDate, " & _
			"dbo.vw_InvoiceLinesExport.ProductCode, " & _
			"dbo.vw_InvoiceLinesExport.ProductDescription, " & _
			"dbo.vw_InvoiceLinesExport.Quantity, " & _
			"dbo.vw_InvoiceLinesExport.UnitPrice, " & _
			"dbo.vw_InvoiceLinesExport.GSTApplicable, " & _
			"dbo.vw_InvoiceLinesExport.Amount, " & _
			"dbo.vw_InvoiceLinesExport.Code, " & _
			"dbo.vw_InvoiceLinesExport.Selected, " & _
			"dbo.vw_InvoiceLinesExport.TypeId, " & _
			"dbo.vw_InvoiceLinesExport.Type, " & _
			"dbo.vw_InvoiceLinesExport.Reference, " & _
			"dbo.vw_InvoiceLinesExport.DebtorId, " & _
			"dbo.vw_InvoiceLinesExport.Debtor, " & _
			"dbo.vw_InvoiceLinesExport.SupplierId, " & _
			"dbo.vw_InvoiceLinesExport.Supplier, " & _
			"dbo.vw_InvoiceLinesExport.CustomerId, " & _
			"dbo.vw_InvoiceLinesExport.Customer, " & _
			"dbo.vw_InvoiceLinesExport.Exported, " & _
			"dbo.vw_InvoiceLinesExport.GstApplicableProduct, " & _
			"dbo.vw_InvoiceLinesExport.GstAmount, " & _
			"dbo.vw_InvoiceLinesExport.ExcludeFromAccountingExport, " & _
			"dbo.vw_InvoiceLinesExport.OrderID, " & _
			"dbo.vw_InvoiceLinesExport.OrderNumber, " & _
			"dbo.vw_InvoiceLinesExport.OrderDate, " & _
			"dbo.vw_InvoiceLinesExport.GenerateSingleSalesInvoice, " & _
			"dbo.vw_InvoiceLinesExport.PONumber, " & _
			"dbo.vw_InvoiceLinesExport.Account, " & _
			"dbo.vw_InvoiceLinesExport.AccountDescription, " & _
			"dbo.vw_InvoiceLinesExport.SubAccount, " & _
			"dbo.vw_InvoiceLinesExport.Branch, " & _
			"dbo.vw_InvoiceLinesExport.OrderUnitTypeID, " & _
			"dbo.vw_InvoiceLinesExport.LineNumber, " & _
			"dbo.vw_InvoiceLinesExport.GLCode " & _
			"FROM dbo.vw_InvoiceLinesExport"

		' The WHERE text is built from the caller's original filters before the loop below
		' rewrites them; the command must be created and executed before that loop for the view
		' query to see the unmodified filters.
		Dim whereStr As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Try

			' filterArgs is passed alongside whereStr; the command is disposed once the DataTable
			' is filled, before any filter is altered.
			Using dbAdapterCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs,
				selectStr, whereStr, KeyFieldSelectBlock, KeyFieldOrderBlock)
				Results = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbAdapterCmd)
			End Using

			' Starts true, so when no TypeId filter is present, or a list filter is empty,
			' purchase order group rows are appended.
			Dim IncludeSalesInvoice As Boolean = True

			' Walks backwards because RemoveAt below shrinks the list; removing index j leaves the
			' still-unvisited indexes 0 to j-1 unchanged. Each parameter is inspected for the type
			' check before it is renamed or removed in the same pass.
			For j As Integer = filterArgs.FilterParameters.Count - 1 To 0 Step -1
				If filterArgs.FilterParameters(j).FieldName = vw_InvoiceLinesExport.FieldNames.TypeId Then
					If TypeOf filterArgs.FilterParameters(j).FieldValue Is List(Of Integer) Then
						Dim TypeIds = DirectCast(filterArgs.FilterParameters(j).FieldValue, List(Of Integer))

						' Any value outside 5 and 7 blocks the append: a list of 5 and 7 keeps
						' IncludeSalesInvoice true, while 5 and 3 sets it false.
						If TypeIds.Any(Function(a) a <> 7 AndAlso a <> 5) Then
							IncludeSalesInvoice = False
						End If
					Else
						' Single-value TypeId filter: a value of 7 or 5 leaves the flag alone,
						' while anything else, such as 2, clears it. CInt throws if the value
						' cannot be converted, and that is caught and rethrown below.
						If filterArgs.FilterParameters(j).FieldName = vw_InvoiceLinesExport.FieldNames.TypeId AndAlso CInt(filterArgs.FilterParameters(j).FieldValue) <> 7 AndAlso CInt(filterArgs.FilterParameters(j).FieldValue) <> 5 Then
							IncludeSalesInvoice = False
						End If
					End If
				End If

				' Every parameter is retargeted to vw_PurchaseOrderGroupsData, including ones
				' about to be removed, because this same filterArgs object is reused for the
				' second read.
				filterArgs.FilterParameters(j).TableName = "vw_PurchaseOrderGroupsData"
				' The view's Id corresponds to PurchaseOrderGroupId in the group data, matching
				' how Id is filled from PurchaseOrderGroupId for appended rows.
				If filterArgs.FilterParameters(j).FieldName = "Id" Then
					filterArgs.FilterParameters(j).FieldName = "PurchaseOrderGroupId"
				End If
				' Only these four filters are kept; all others, including the TypeId filter just
				' examined, are dropped. This runs even when IncludeSalesInvoice ends up false, so
				' filterArgs is altered either way.
				If Not filterArgs.FilterParameters(j).FieldName = "InvoiceDate" AndAlso
						Not filterArgs.FilterParameters(j).FieldName = "SupplierId" AndAlso
						Not filterArgs.FilterParameters(j).FieldName = "Exported" AndAlso
						Not filterArgs.FilterParameters(j).FieldName = "PurchaseOrderGroupId" Then
					filterArgs.FilterParameters.RemoveAt(j)
				End If

			Next
			' With the flag false, only the view rows are returned and no Finalised filter is
			' added.
			If IncludeSalesInvoice = True Then

				' Restricts the group data to finalised groups; it is added after the loop, so the
				' removal pass cannot drop it.
				Dim finalisedFilter As New Torvovia.Core.FilterParameter("vw_PurchaseOrderGroupsData", "Finalised", DbType.Boolean, True, "=")
				filterArgs.FilterParameters.Add(finalisedFilter)

				' Reads ungrouped rows with the rewritten filters, sharing mSysArgs and the
				' transaction.
				Dim PurchaseOrderGroupsData As DataTable = New vw_PurchaseOrderGroupsData(mSysArgs,
							mdbTransaction).ListAsDataTableUnGrouped(filterArgs, ignoreZeroPriceValidation)

				For Each InvoiceRow As DataRow In PurchaseOrderGroupsData.Rows
					Dim NewRow As DataRow = Results.NewRow()
					' Copies each group row into this table's layout by column name. Fields with
					' no counterpart in the group data get fixed placeholders: -1 for ids and
					' numbers, N/A for text, False for flags. OrderNumber, OrderDate,
					' AccountDescription and GLCode are not assigned and keep the DataTable's
					' column default.
					NewRow("Id") = InvoiceRow("PurchaseOrderGroupId")
					NewRow("InvoiceNumber") = InvoiceRow("PurchaseOrderGroupNumber")
					NewRow("InvoiceDate") = InvoiceRow("InvoiceDate")
					NewRow("ProductCode") = InvoiceRow("ProductCode")
					NewRow("ProductDescription") = InvoiceRow("ProductDescription")
					NewRow("Quantity") = InvoiceRow("Quantity")
					NewRow("UnitPrice") = InvoiceRow("UnitCost")
					NewRow("GstApplicable") = CBool(InvoiceRow("GSTApplicable"))
					NewRow("Amount") = InvoiceRow("Total")
					NewRow("Code") = InvoiceRow("SupplierCode")
					NewRow("Selected") = False
					' Appended rows always carry TypeId 7 and the Type text Purchase Order Group;
					' Code and Supplier both take SupplierCode.
					NewRow("TypeId") = 7
					NewRow("Type") = "Purchase Order Group"
					NewRow("Reference") = "N/A"
					NewRow("DebtorId") = -1
					NewRow("Debtor") = "N/A"
					NewRow("SupplierId") = InvoiceRow("SupplierId")
					NewRow("Supplier") = InvoiceRow("SupplierCode")
					NewRow("CustomerId") = -1
					NewRow("Customer") = "N/A"
					NewRow("Exported") = InvoiceRow("Exported")
					NewRow("GstApplicableProduct") = CBool(InvoiceRow("GSTApplicable"))
					' GstAmount is TotalGST minus Total: TotalGST 110 and Total 100 give 10. CDec
					' throws on DBNull in either column, which ends the whole call through the
					' Catch below.
					NewRow("GstAmount") = CDec(InvoiceRow("TotalGST")) - CDec(InvoiceRow("Total"))
					NewRow("ExcludeFromAccountingExport") = False
					NewRow("GenerateSingleSalesInvoice") = -1
					NewRow("PONumber") = InvoiceRow("PurchaseOrderGroupNumber")
					NewRow("Account") = InvoiceRow("AccountingBranch")
					NewRow("SubAccount") = InvoiceRow("SubAccountingBranch")
					' Branch is not taken from the group row; every appended row gets the same
					' value from Registry.AppReg for mSysArgs.
					NewRow("Branch") = Registry.AppReg(mSysArgs).MYOBBranch
					NewRow("OrderUnitTypeID") = -1
					NewRow("LineNumber") = -1
					NewRow("OrderID") = -1

					' Rows are added after all the view rows, in the order the group data returned
					' them.
					Results.Rows.Add(NewRow)

				Next
			End If
			Return Results

		Catch ex As Exception
			' Any failure, including one from the nested read, surfaces as a plain Exception
			' carrying only the original message; the original exception type and stack trace are
			' not carried over.
			Throw New Exception(ex.Message)
		End Try

	End Function

	''' <summary>
	''' Captures the system arguments and transaction that every later call on this instance will
	''' use, including the nested purchase order group reader.
	''' </summary>
	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub


	''' <summary>
	''' Database column spellings, used both as filter field names and as DataTable column names.
	''' Four differ in case from the property names, for example OrderId is OrderID.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "Id"
		Public Const InvoiceNumber As String = "InvoiceNumber"
		Public Const InvoiceDate As String = "InvoiceDate"
		Public Const ProductCode As String = "ProductCode"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const Quantity As String = "Quantity"
		Public Const UnitPrice As String = "UnitPrice"
		Public Const GstApplicable As String = "GSTApplicable"
		Public Const Amount As String = "Amount"
		Public Const Code As String = "Code"
		Public Const Selected As String = "Selected"
		Public Const TypeId As String = "TypeId"
		Public Const Type As String = "Type"
		Public Const Reference As String = "Reference"
		Public Const DebtorId As String = "DebtorId"
		Public Const Debtor As String = "Debtor"
		Public Const SupplierId As String = "SupplierId"
		Public Const Supplier As String = "Supplier"
		Public Const CustomerId As String = "CustomerId"
		Public Const Customer As String = "Customer"
		Public Const Exported As String = "Exported"
		Public Const GstApplicableProduct As String = "GstApplicableProduct"
		Public Const GstAmount As String = "GstAmount"
		Public Const ExcludeFromAccountingExport As String = "ExcludeFromAccountingExport"
		Public Const OrderId As String = "OrderID"
		Public Const OrderNumber As String = "OrderNumber"
		Public Const OrderDate As String = "OrderDate"
		Public Const GenerateSingleSalesInvoice As String = "GenerateSingleSalesInvoice"
		Public Const PoNumber As String = "PONumber"
		Public Const Account As String = "Account"
		Public Const AccountDescription As String = "AccountDescription"
		Public Const SubAccount As String = "SubAccount"
		Public Const Branch As String = "Branch"
		Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
		Public Const LineNumber As String = "LineNumber"
		''' <summary>
		''' A plain SELECT over the same 35 columns as ToArray, in the same order, with no WHERE or
		''' ORDER BY and without GLCode.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  Id, InvoiceNumber, InvoiceDate, ProductCode, ProductDescription, Quantity, UnitPrice, GSTApplicable, Amount, Code, Selected, TypeId, Type, Reference, DebtorId, Debtor, SupplierId, Supplier, CustomerId, Customer, Exported, GstApplicableProduct, GstAmount, ExcludeFromAccountingExport, OrderID, OrderNumber, OrderDate, GenerateSingleSalesInvoice, PONumber, Account, AccountDescription, SubAccount, Branch, OrderUnitTypeID, LineNumber FROM dbo.vw_InvoiceLinesExport"

		''' <summary>
		''' Returns a new array on each call, so a caller may change it without affecting others;
		''' its order matches ListAsDataTableColumnIndex.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {Id, InvoiceNumber, InvoiceDate, ProductCode, ProductDescription, Quantity, UnitPrice, GstApplicable, Amount, Code, Selected, TypeId, Type, Reference, DebtorId, Debtor, SupplierId, Supplier, CustomerId, Customer, Exported, GstApplicableProduct, GstAmount, ExcludeFromAccountingExport, OrderId, OrderNumber, OrderDate, GenerateSingleSalesInvoice, PoNumber, Account, AccountDescription, SubAccount, Branch, OrderUnitTypeId, LineNumber}
		End Function
	End Class

	''' <summary>
	''' Typed filters against vw_InvoiceLinesExport. Each setter records a filter under TABLE_NAME
	''' with the column's database spelling, its DbType and the comparison operator, which defaults
	''' to =. Each getter reads the filter back through GetFilterValue, passing a type-appropriate
	''' default as the third argument. Plural write-only setters take a list of values for the same
	''' column.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary>
		''' Id filter on the view; ListAsDataTable renames it to PurchaseOrderGroupId for the second
		''' read, so the same id also selects purchase order groups.
		''' </summary>
		<System.ComponentModel.DisplayName("False")>
		<Torvovia.Interfaces.RadPropertyKey("vw_InvoiceLinesExport", "Id")>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "Id", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets an Id filter over a list of values; being write-only, the list cannot be read back
		''' through this property.
		''' </summary>
		Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator, "Ids", "Ids")
			End Set
		End Property
		Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "InvoiceNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "InvoiceNumber", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(TABLE_NAME, "InvoiceDate", DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Filters InvoiceDate between two dates through SetDateRange; InvoiceDate is one of the
		''' field names ListAsDataTable keeps for the group data read.
		''' </summary>
		Public Sub InvoiceDateRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
		End Sub

		Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "ProductCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "ProductDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(TABLE_NAME, "Quantity", Decimal.Zero)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(TABLE_NAME, "UnitPrice", Decimal.Zero)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "UnitPrice", DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(TABLE_NAME, "GSTApplicable", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		Public Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(TABLE_NAME, "Amount", Decimal.Zero)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, "Amount", DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property Code(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "Code", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Code", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property Selected(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(TABLE_NAME, "Selected", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, "Selected", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' TypeId filter; in ListAsDataTable its value decides whether purchase order group rows
		''' are appended, and only 5 and 7 allow it.
		''' </summary>
		Public Property TypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "TypeId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "TypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' List form of the TypeId filter; ListAsDataTable checks whether FieldValue is a List(Of
		''' Integer) and tests every entry against 5 and 7.
		''' </summary>
		Public WriteOnly Property TypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "TypeId", DbType.Int32, value, arithOperator, "TypeIds", "TypeIds")
			End Set
		End Property
		Public Property Type(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "Type", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Type", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property Reference(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "Reference", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Reference", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property DebtorId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "DebtorId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "DebtorId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property DebtorIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "DebtorId", DbType.Int32, value, arithOperator, "DebtorIds", "DebtorIds")
			End Set
		End Property
		Public Property Debtor(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "Debtor", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Debtor", DbType.String, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' SupplierId is kept and retargeted for the group data read, so it narrows both sources.
		''' </summary>
		Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "SupplierId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
		End Property
		Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "Supplier", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Supplier", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "CustomerId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "CustomerId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "CustomerId", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
			End Set
		End Property
		Public Property Customer(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "Customer", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Customer", DbType.String, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Exported is also kept for the group data read, and appended rows copy their Exported
		''' value from the group data.
		''' </summary>
		Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(TABLE_NAME, "Exported", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		Public Property GstApplicableProduct(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(TABLE_NAME, "GstApplicableProduct", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, "GstApplicableProduct", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Unlike the Decimal amount filters, GstAmount is typed Double with DbType.Double.
		''' </summary>
		Public Property GstAmount(Optional ByVal arithOperator As String = "=") As Double
			Get
				Return GetFilterValue(TABLE_NAME, "GstAmount", 0.0R)
			End Get
			Set(ByVal value As Double)
				SetFilter(TABLE_NAME, "GstAmount", DbType.Double, value, arithOperator)
			End Set
		End Property
		Public Property ExcludeFromAccountingExport(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(TABLE_NAME, "ExcludeFromAccountingExport", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, "ExcludeFromAccountingExport", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Filters the OrderID column; it is dropped before the group data read, and all appended
		''' rows carry OrderID -1.
		''' </summary>
		Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "OrderID", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
			End Set
		End Property
		Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "OrderNumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(TABLE_NAME, "OrderDate", DateTime.MinValue)
			End Get
			Set(ByVal value As DateTime)
				SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Range filter on OrderDate; this field is not kept for the group data read, and appended
		''' rows leave OrderDate unassigned.
		''' </summary>
		Public Sub OrderDateRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
		End Sub

		''' <summary>
		''' Boolean filter; appended group rows store -1 in this column.
		''' </summary>
		Public Property GenerateSingleSalesInvoice(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(TABLE_NAME, "GenerateSingleSalesInvoice", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(TABLE_NAME, "GenerateSingleSalesInvoice", DbType.Boolean, value, arithOperator)
			End Set
		End Property
		Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "PONumber", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "PONumber", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property Account(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "Account", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Account", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property AccountDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "AccountDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "AccountDescription", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property SubAccount(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "SubAccount", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "SubAccount", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property Branch(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, "Branch", "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Branch", DbType.String, value, arithOperator)
			End Set
		End Property
		Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "OrderUnitTypeID", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
			End Set
		End Property
		''' <summary>
		''' LineNumber is the last enumerated column; appended group rows set it to -1.
		''' </summary>
		Public Property LineNumber(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, "LineNumber", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "LineNumber", DbType.Int32, value, arithOperator)
			End Set
		End Property
	End Class

End Class
