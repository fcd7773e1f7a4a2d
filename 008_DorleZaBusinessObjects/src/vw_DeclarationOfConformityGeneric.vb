' Reads rows from the database view vw_DeclarationOfConformityGeneric for conformity declarations.
' The outer class gets a system-arguments object and a transaction in its constructor and keeps
' them for every query. ListAsDataTable selects all 24 view columns and hands a FilterArguments
' instance to Torvovia.Core.Data, which builds the WHERE clause and the command and returns the
' rows as a DataTable. FilterArguments stores per-column conditions keyed by TABLE_NAME and the
' database column name. FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName all
' describe the same columns in the same order, so a column change must be made in each of them.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Reflection

<System.Runtime.Serialization.DataContractAttribute()>
Public Class vw_DeclarationOfConformityGeneric

	''' <summary>
	''' Set once by the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
	''' every query.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Handed to both command creation and execution, so a query made through this instance uses
	''' whatever transaction the caller supplied.
	''' </summary>
	Private mdbTransaction As DbTransaction
	''' <summary>
	''' Every FilterArguments getter and setter uses this value as the first key. Renaming it
	''' changes which table the stored filters are attached to.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_DeclarationOfConformityGeneric"

	''' <summary>
	''' Maps a property's member name to its database column name. Most names map to themselves.
	''' Only the capitalisation differs for a few: OrderId gives "OrderID", HpinCode gives
	''' "HPINCode", and EntityAddressId gives "EntityAddressID". HPin is a separate case and gives
	''' "HPin", not "HPINCode". List properties such as OrderIds have no case.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Select Case m.Name
			Case "OrderId"
				Return "OrderID"
			Case "DespatchId"
				Return "DespatchID"
			Case "DespatchRef"
				Return "DespatchRef"
			Case "DespatchDate"
				Return "DespatchDate"
			Case "CustomerDescription"
				Return "CustomerDescription"
			Case "Product"
				Return "Product"
			Case "PalletNumber"
				Return "PalletNumber"
			Case "Quantity"
				Return "Quantity"
			Case "MarketDescription"
				Return "MarketDescription"
			Case "ExportPermitNumber"
				Return "ExportPermitNumber"
			Case "Declaration"
				Return "Declaration"
			Case "SupplierModuleAliasCode"
				Return "SupplierModuleAliasCode"
			Case "HpinCode"
				Return "HPINCode"
			Case "PalletGrowerCode"
				Return "PalletGrowerCode"
			Case "FacilityDescription"
				Return "FacilityDescription"
			Case "ProduceDescription"
				Return "ProduceDescription"
			Case "PackTypeDescription"
				Return "PackTypeDescription"
			Case "ProductSizeDescription"
				Return "ProductSizeDescription"
			Case "SupplierDescription"
				Return "SupplierDescription"
			Case "HPin"
				Return "HPin"
			Case "MarketerDescription"
				Return "MarketerDescription"
			Case "CareOf"
				Return "CareOf"
			Case "EntityAddressId"
				Return "EntityAddressID"
			Case "SupplierCode"
				Return "SupplierCode"
			Case Else
				' Any member name not listed here, including the list-valued filter properties,
				' ends in this exception rather than a guessed column.
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returns the class name, "vw_DeclarationOfConformityGeneric", and no row or filter data.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function

	ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Each property reads or writes one condition stored under TABLE_NAME and the column name.
	''' Setters pass the value's DbType and an operator that defaults to "=". Getters ignore the
	''' operator argument and pass 0, "" or Nothing as the fallback value.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' These two attributes appear only on OrderId. No other filter property in this class
		''' carries them.
		''' </summary>
		<System.ComponentModel.DisplayName("False")>
		<RadPropertyKey("vw_DeclarationOfConformityGeneric", "OrderID")>
		Property OrderId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Writes a whole list of IDs against the same OrderID column that OrderId uses, through
		''' the SetFilter overload that takes two extra name arguments. It has no getter, so the
		''' list cannot be read back through this property.
		''' </summary>
		WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
			End Set
		End Property

		Property DespatchId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Works like OrderIds, but the list is stored against the DespatchID column.
		''' </summary>
		WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
			End Set
		End Property

		Property DespatchRef(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
			End Set
		End Property

		Property DespatchDate(Optional arithOperator As String = "=") As Date
			Get
				' For a Date, Nothing means Date.MinValue (1 January 0001), so that is the
				' fallback passed when no filter is read back.
				Return GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a from/to condition on the same DespatchDate column that the DespatchDate property
		''' writes, through SetDateRange instead of a single value and operator.
		''' </summary>
		Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
		End Sub

		Property CustomerDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "CustomerDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Property Product(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
			End Set
		End Property

		Property PalletNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
			End Set
		End Property

		Property Quantity(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Property MarketDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "MarketDescription", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "MarketDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Property ExportPermitNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExportPermitNumber", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "ExportPermitNumber", DbType.String, value, arithOperator)
			End Set
		End Property

		Property Declaration(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "Declaration", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "Declaration", DbType.String, value, arithOperator)
			End Set
		End Property

		Property SupplierModuleAliasCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleAliasCode", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "SupplierModuleAliasCode", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Stored under the column "HPINCode". Don't confuse it with the HPin property further
		''' down, which uses the separate column "HPin".
		''' </summary>
		Property HpinCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "HPINCode", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "HPINCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Property PalletGrowerCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PalletGrowerCode", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "PalletGrowerCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Property FacilityDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "FacilityDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Property ProduceDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Property PackTypeDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "PackTypeDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Property ProductSizeDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Property SupplierDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters the "HPin" column, which is a different column from "HPINCode" above.
		''' </summary>
		Property HPin(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "HPin", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "HPin", DbType.String, value, arithOperator)
			End Set
		End Property

		Property MarketerDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "MarketerDescription", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "MarketerDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Property CareOf(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CareOf", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "CareOf", DbType.String, value, arithOperator)
			End Set
		End Property

		Property EntityAddressId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "EntityAddressID", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "EntityAddressID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Writes a list of address IDs against EntityAddressID, in the same way as OrderIds. It is
		''' write-only.
		''' </summary>
		WriteOnly Property EntityAddressIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, "EntityAddressID", DbType.Int32, value, arithOperator, "EntityAddressIds", "EntityAddressIds")
			End Set
		End Property

		Property SupplierCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
			End Set
		End Property
	End Class

	''' <summary>
	''' Holds the exact database spellings of the column names. These can differ in case from the
	''' property names, for example OrderId = "OrderID".
	''' </summary>
	Public Class FieldNames
		Public Const OrderId As String = "OrderID"
		Public Const DespatchId As String = "DespatchID"
		Public Const DespatchRef As String = "DespatchRef"
		Public Const DespatchDate As String = "DespatchDate"
		Public Const CustomerDescription As String = "CustomerDescription"
		Public Const Product As String = "Product"
		Public Const PalletNumber As String = "PalletNumber"
		Public Const Quantity As String = "Quantity"
		Public Const MarketDescription As String = "MarketDescription"
		Public Const ExportPermitNumber As String = "ExportPermitNumber"
		Public Const Declaration As String = "Declaration"
		Public Const SupplierModuleAliasCode As String = "SupplierModuleAliasCode"
		Public Const HpinCode As String = "HPINCode"
		Public Const PalletGrowerCode As String = "PalletGrowerCode"
		Public Const FacilityDescription As String = "FacilityDescription"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const PackTypeDescription As String = "PackTypeDescription"
		Public Const ProductSizeDescription As String = "ProductSizeDescription"
		Public Const SupplierDescription As String = "SupplierDescription"
		Public Const HPin As String = "HPin"
		Public Const MarketerDescription As String = "MarketerDescription"
		Public Const CareOf As String = "CareOf"
		Public Const EntityAddressId As String = "EntityAddressID"
		Public Const SupplierCode As String = "SupplierCode"

		''' <summary>
		''' ListAsDataTable builds its own table-qualified copy of this SELECT instead of using this
		''' constant. A change to the column list has to be made in both places.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  OrderID, DespatchID, DespatchRef, DespatchDate, CustomerDescription, Product, PalletNumber, Quantity, MarketDescription, ExportPermitNumber, Declaration, SupplierModuleAliasCode, HPINCode, PalletGrowerCode, FacilityDescription, ProduceDescription, PackTypeDescription, ProductSizeDescription, SupplierDescription, HPin, MarketerDescription, CareOf, EntityAddressID, SupplierCode FROM dbo.vw_DeclarationOfConformityGeneric"

		''' <summary>
		''' Returns the 24 names in the same order as the SELECT lists. VB identifiers ignore case,
		''' so HPINCode and EntityAddressID here refer to the HpinCode and EntityAddressId
		''' constants. For example, ToArray()(12) is "HPINCode".
		''' </summary>
		Public Shared Function ToArray() As String()
			Return {OrderId, DespatchId, DespatchRef, DespatchDate, CustomerDescription, Product, PalletNumber, Quantity, MarketDescription, ExportPermitNumber, Declaration, SupplierModuleAliasCode, HPINCode, PalletGrowerCode, FacilityDescription, ProduceDescription, PackTypeDescription, ProductSizeDescription, SupplierDescription, HPin, MarketerDescription, CareOf, EntityAddressID, SupplierCode}
		End Function
	End Class

	''' <summary>
	''' Each value is the position of its column in the ListAsDataTable select list. OrderId = 0,
	''' DespatchDate = 3, HpinCode = 12 and SupplierCode = 23. Reordering either the enum or the
	''' SELECT makes index-based reads return the wrong column.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		OrderId
		DespatchId
		DespatchRef
		DespatchDate
		CustomerDescription
		Product
		PalletNumber
		Quantity
		MarketDescription
		ExportPermitNumber
		Declaration
		SupplierModuleAliasCode
		HpinCode
		PalletGrowerCode
		FacilityDescription
		ProduceDescription
		PackTypeDescription
		ProductSizeDescription
		SupplierDescription
		HPin
		MarketerDescription
		CareOf
		EntityAddressId
		SupplierCode
	End Enum

	''' <summary>
	''' Runs the view query with the caller's filters and returns every matching row. Data access
	''' happens only through mSysArgs and mdbTransaction, so the constructor must have run with
	''' usable values.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
		' The search column and search text are always empty here, so only the filter arguments
		' narrow the result.
		Dim SearchColumn As String = String.Empty
		Dim SearchText As String = String.Empty

		' Each column is qualified with dbo.vw_DeclarationOfConformityGeneric, and the columns are
		' listed in ListAsDataTableColumnIndex order.
		Dim OpenRecordSelect As String = "SELECT  dbo.vw_DeclarationOfConformityGeneric.OrderID, dbo.vw_DeclarationOfConformityGeneric.DespatchID, dbo.vw_DeclarationOfConformityGeneric.DespatchRef, dbo.vw_DeclarationOfConformityGeneric.DespatchDate, dbo.vw_DeclarationOfConformityGeneric.CustomerDescription, dbo.vw_DeclarationOfConformityGeneric.Product, dbo.vw_DeclarationOfConformityGeneric.PalletNumber, dbo.vw_DeclarationOfConformityGeneric.Quantity, dbo.vw_DeclarationOfConformityGeneric.MarketDescription, dbo.vw_DeclarationOfConformityGeneric.ExportPermitNumber, dbo.vw_DeclarationOfConformityGeneric.Declaration, dbo.vw_DeclarationOfConformityGeneric.SupplierModuleAliasCode, dbo.vw_DeclarationOfConformityGeneric.HPINCode, dbo.vw_DeclarationOfConformityGeneric.PalletGrowerCode, dbo.vw_DeclarationOfConformityGeneric.FacilityDescription, dbo.vw_DeclarationOfConformityGeneric.ProduceDescription, dbo.vw_DeclarationOfConformityGeneric.PackTypeDescription, dbo.vw_DeclarationOfConformityGeneric.ProductSizeDescription, dbo.vw_DeclarationOfConformityGeneric.SupplierDescription, dbo.vw_DeclarationOfConformityGeneric.HPin, dbo.vw_DeclarationOfConformityGeneric.MarketerDescription, dbo.vw_DeclarationOfConformityGeneric.CareOf, dbo.vw_DeclarationOfConformityGeneric.EntityAddressID, dbo.vw_DeclarationOfConformityGeneric.SupplierCode FROM dbo.vw_DeclarationOfConformityGeneric"
		' The WHERE clause is built from the same filterArgs before the command exists. It is then
		' passed to CreateCommand along with the SELECT.
		Dim WhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Try
			' The Using block disposes the command once ExecuteDataTable has returned. The
			' DataTable it returns is handed back to the caller.
			Using DbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, OpenRecordSelect, WhereClause, SearchColumn, SearchText)
				Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, DbCommand)
			End Using
		Catch ex As Exception
			' Callers receive a plain Exception that carries only the message. The original
			' exception type, stack trace and inner exception are not kept.
			Throw New Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Stores both arguments without checking them. Every later ListAsDataTable call uses these
	''' same two values.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

End Class
