' Gives read access to a database view of ordered pallet details. ListAsDataTable runs a fixed
' SELECT over the view's seventeen columns, builds a WHERE clause from a filter object and
' executes it through Torvovia.Core.Data with the arguments and transaction given at construction.
' The nested FilterArguments class lets callers set per-column filters keyed by the view name and
' the FieldNames constants. FieldNames holds the exact column spellings, some of which differ in
' case from the property names. ListAsDataTableColumnIndex mirrors the SELECT column order, so the
' query, FieldNames.ToArray and the enum must be changed together.
#Region " Imports "

Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports System.Runtime.Serialization
#End Region

''' <summary>
''' This is the BusinessObject class providing read access
''' to database view vw_OrderedPalletDetails.
''' </summary>
<DataContract()>
Public Class vw_OrderedPalletDetails

	''' <summary>
	''' Passed unchanged to every Torvovia.Core.Data call in ListAsDataTable; set only by the
	''' constructor and never checked here.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Handed to both CreateCommand and ExecuteDataTable, so the query runs under whatever
	''' transaction the caller supplied when constructing the object.
	''' </summary>
	Private mdbTransaction As System.Data.Common.DbTransaction

	''' <summary>
	''' Serves as the TableName value and as the table key for every filter in FilterArguments, so
	''' it must equal the view name used in the FROM clauses.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_OrderedPalletDetails"
	''' <summary>
	''' Maps a reflected property name to its column spelling, for example member "PoNumber" gives
	''' "PONumber" and "OrderId" gives "OrderID". Only the seventeen single-value names are listed,
	''' so the list setters such as OrderIds fall through to Case Else and raise
	''' NotSupportedException, as does any other member.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name
			Case "OrderId"
				Return "OrderID"
			Case "PalletId"
				Return "PalletId"
			Case "Pallet"
				Return "Pallet"
			Case "PackId"
				Return "PackID"
			Case "Pack"
				Return "Pack"
			Case "Weight"
				Return "Weight"
			Case "OrderUnitTypeId"
				Return "OrderUnitTypeID"
			Case "Product"
				Return "Product"
			Case "PalletProduct"
				Return "PalletProduct"
			Case "FruitPerPack"
				Return "FruitPerPack"
			Case "Status"
				Return "Status"
			Case "ProductCode"
				Return "ProductCode"
			Case "ProductDescription"
				Return "ProductDescription"
			Case "OrderNumber"
				Return "OrderNumber"
			Case "PoNumber"
				Return "PONumber"
			Case "CustomerCode"
				Return "CustomerCode"
			Case "CustomerDescription"
				Return "CustomerDescription"
			Case Else
				Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
		End Select
	End Function


	''' <summary>
	''' Uses the runtime type, so a derived class would report its own name rather than the view
	''' name.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Builds the column list, asks CreateWhereFromArrayList for a WHERE clause from filterArgs,
	''' then lets CreateCommand combine them and ExecuteDataTable fill the result. The returned
	''' table's columns follow the SELECT order below.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

		' selectString and filterString stay empty and are passed as they are; only whereString
		' carries the caller's filters.
		Dim selectString As String = String.Empty
		Dim whereString As String
		Dim filterString As String = String.Empty
		Dim dt As DataTable

		' The order of these columns is what ListAsDataTableColumnIndex relies on; inserting or
		' reordering a column shifts every later index.
		Dim sqlText As String = "SELECT " & _
"  dbo.vw_OrderedPalletDetails.OrderID" & _
", dbo.vw_OrderedPalletDetails.PalletId" & _
", dbo.vw_OrderedPalletDetails.Pallet" & _
", dbo.vw_OrderedPalletDetails.PackID" & _
", dbo.vw_OrderedPalletDetails.Pack" & _
", dbo.vw_OrderedPalletDetails.Weight" & _
", dbo.vw_OrderedPalletDetails.OrderUnitTypeID" & _
", dbo.vw_OrderedPalletDetails.Product" & _
", dbo.vw_OrderedPalletDetails.PalletProduct" & _
", dbo.vw_OrderedPalletDetails.FruitPerPack" & _
", dbo.vw_OrderedPalletDetails.Status" & _
", dbo.vw_OrderedPalletDetails.ProductCode" & _
", dbo.vw_OrderedPalletDetails.ProductDescription" & _
", dbo.vw_OrderedPalletDetails.OrderNumber" & _
", dbo.vw_OrderedPalletDetails.PONumber" & _
", dbo.vw_OrderedPalletDetails.CustomerCode" & _
", dbo.vw_OrderedPalletDetails.CustomerDescription" & _
" FROM dbo.vw_OrderedPalletDetails"

		' The WHERE clause is built before the Try, so an exception here reaches the caller as is
		' and is not rewrapped below.
		whereString = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Try
			' Using disposes the command once the table is filled; the DataTable itself is
			' returned after disposal and stays usable.
			Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlText, whereString, selectString, filterString)
				dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
			End Using
			Return dt

		Catch ex As System.Exception
			' Callers receive a plain System.Exception carrying only the original message; the
			' original exception type and stack trace are not attached as an inner exception.
			Throw New System.Exception(ex.Message)
		End Try
	End Function

#Region "Constructor"
	''' <summary>
	''' Stores both values for later queries; no database work happens until ListAsDataTable is
	''' called.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		Me.mSysArgs = sysArgs
		Me.mdbTransaction = transaction
	End Sub
#End Region
	''' <summary>
	''' Each property stores or reads one filter in the base class, keyed by the pair TABLE_NAME and
	''' a FieldNames constant. Getters ignore arithOperator and pass 0 or "" as the fallback value.
	''' Setters pass the operator, which defaults to "=", so OrderId("&gt;") = 5 records an OrderID
	''' filter with "&gt;" and 5.
	''' </summary>
	<System.Reflection.DefaultMember("OrderId")> _
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

#Region " Properties to get and set filters for database fields in table "

		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		<System.ComponentModel.DisplayName("False")> _
		<RadPropertyKey(TABLE_NAME, FieldNames.OrderId)> _
		Public Overloads Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Reads back only the single-value filter for OrderID; a list set through OrderIds
				' cannot be read through this property.
				Return MyBase.GetFilterValue(Of Integer)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.OrderId, 0)
			End Get
			Set(ByVal Value As Integer)
				' Sent as DbType.Int32, matching the integer columns; the string-typed properties
				' below use DbType.String instead.
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.OrderId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Write-only list form that targets the same OrderID column as OrderId, with the extra
		''' names "OrderIds" passed through to the base class; the same pattern is repeated for
		''' PalletIds, PackIds and OrderUnitTypeIds.
		''' </summary>
		Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal Value As List(Of Integer))
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.OrderId, DbType.Int32, Value, arithOperator, "OrderIds", "OrderIds")
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PalletId, 0)
			End Get
			Set(ByVal Value As Integer)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same list pattern as OrderIds, aimed at the PalletId column.
		''' </summary>
		Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal Value As List(Of Integer))
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator, "PalletIds", "PalletIds")
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property Pallet(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Pallet, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Pallet, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property PackId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PackId, 0)
			End Get
			Set(ByVal Value As Integer)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PackId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List filter on the PackID column, whose FieldNames spelling ends in upper-case "ID".
		''' </summary>
		Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal Value As List(Of Integer))
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PackId, DbType.Int32, Value, arithOperator, "PackIds", "PackIds")
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property Pack(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Pack, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Pack, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property Weight(Optional ByVal arithOperator As String = "=") As String
			Get
				' Weight is typed as String here and sent as DbType.String, so callers supply text
				' rather than a number.
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Weight, "")
			End Get
			Set(ByVal Value As String)
				' Any operator passed in is applied to a string parameter, not a numeric one.
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Weight, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.OrderUnitTypeId, 0)
			End Get
			Set(ByVal Value As Integer)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List filter on the OrderUnitTypeID column; like the other list setters it has no getter.
		''' </summary>
		Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal Value As List(Of Integer))
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, Value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property Product(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Product, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Product, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property PalletProduct(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PalletProduct, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PalletProduct, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' FruitPerPack is one of the few integer filters outside the Id columns, so it
				' uses Of Integer with 0 as fallback.
				Return MyBase.GetFilterValue(Of Integer)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.FruitPerPack, 0)
			End Get
			Set(ByVal Value As Integer)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property Status(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Status, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.Status, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property ProductCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.ProductCode, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.ProductCode, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.ProductDescription, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.ProductDescription, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.OrderNumber, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.OrderNumber, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property PoNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				' The property is PoNumber but the column key is FieldNames.PoNumber, whose value
				' is "PONumber".
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PoNumber, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.PoNumber, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.CustomerCode, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.CustomerCode, DbType.String, Value, arithOperator)
			End Set
		End Property


		''' <summary>
		''' Specifies the DatabaseTable and DatabaseField for the property.
		''' </summary>
		Public Overloads Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.CustomerDescription, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(vw_OrderedPalletDetails.TABLE_NAME, FieldNames.CustomerDescription, DbType.String, Value, arithOperator)
			End Set
		End Property

#End Region

		''' <summary>
		''' Adds no filters itself; filters exist only once properties are set on the instance.
		''' </summary>
		Public Sub New()
			' Empty constructor 
		End Sub

	End Class 'End of Nested Class FilterArguments

	''' <summary>
	''' The FieldNames Class gives callers access to the field names of the view.
	''' </summary>
	Public Class FieldNames
		''' <summary>
		''' Values must match the view's column names exactly, including the upper-case "ID" in
		''' OrderID, PackID and OrderUnitTypeID and "PONumber"; GetPropertysFieldName returns the
		''' same spellings.
		''' </summary>
		Public Const OrderId As String = "OrderID"
		Public Const PalletId As String = "PalletId"
		Public Const Pallet As String = "Pallet"
		Public Const PackId As String = "PackID"
		Public Const Pack As String = "Pack"
		Public Const Weight As String = "Weight"
		Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
		Public Const Product As String = "Product"
		Public Const PalletProduct As String = "PalletProduct"
		Public Const FruitPerPack As String = "FruitPerPack"
		Public Const Status As String = "Status"
		Public Const ProductCode As String = "ProductCode"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const OrderNumber As String = "OrderNumber"
		Public Const PoNumber As String = "PONumber"
		Public Const CustomerCode As String = "CustomerCode"
		Public Const CustomerDescription As String = "CustomerDescription"
		''' <summary>
		''' Lists the same columns in the same order as ListAsDataTable's query but without the view
		''' prefix on each column.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " & _
"  OrderID" & _
", PalletId" & _
", Pallet" & _
", PackID" & _
", Pack" & _
", Weight" & _
", OrderUnitTypeID" & _
", Product" & _
", PalletProduct" & _
", FruitPerPack" & _
", Status" & _
", ProductCode" & _
", ProductDescription" & _
", OrderNumber" & _
", PONumber" & _
", CustomerCode" & _
", CustomerDescription" & _
" FROM dbo.vw_OrderedPalletDetails"

		''' <summary>
		''' Returns a new array on each call, in the SELECT order, so position i matches
		''' ListAsDataTableColumnIndex value i; for example element 14 is "PONumber".
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() _
			{ _
			OrderId, _
			PalletId, _
			vw_OrderedPalletDetails.FieldNames.Pallet, _
			PackId, _
			vw_OrderedPalletDetails.FieldNames.Pack, _
			Weight, _
			OrderUnitTypeId, _
			vw_OrderedPalletDetails.FieldNames.Product, _
			PalletProduct, _
			FruitPerPack, _
			Status, _
			ProductCode, _
			ProductDescription, _
			OrderNumber, _
			PoNumber, _
			CustomerCode, _
			CustomerDescription _
			}
		End Function
	End Class 'End of Nested Class FieldNames


	''' <summary>
	''' Ordinal positions of the columns in the DataTable from ListAsDataTable; for example
	''' row(ListAsDataTableColumnIndex.CustomerCode) reads column 15, "CustomerCode". Values must
	''' stay 0 to 16 in SELECT order.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
		OrderId = 0
		PalletId = 1
		Pallet = 2
		PackId = 3
		Pack = 4
		Weight = 5
		OrderUnitTypeId = 6
		Product = 7
		PalletProduct = 8
		FruitPerPack = 9
		Status = 10
		ProductCode = 11
		ProductDescription = 12
		OrderNumber = 13
		PoNumber = 14
		CustomerCode = 15
		CustomerDescription = 16
	End Enum

	''' <summary>
	''' Returns a single-entry array holding only the Pallet column name.
	''' </summary>
	Public Shared Function GetPalletVisibleColumns() As IEnumerable(Of String)
		Return New String() { _
		FieldNames.Pallet _
		}
	End Function


	''' <summary>
	''' Returns a single-entry array holding the Product column name.
	''' </summary>
	Public Shared Function GetPackVisibleColumns() As IEnumerable(Of String)
		Return New String() { _
		FieldNames.Product _
		}
	End Function
End Class 'End of Class vw_OrderedPalletDetails
