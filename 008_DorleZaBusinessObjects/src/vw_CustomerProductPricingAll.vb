' Describes the dbo.vw_CustomerProductPricingAll database view and reads its rows into a
' DataTable. FieldNames holds the column names in one fixed order, and ToArray,
' ListAsDataTableColumnIndex and both SELECT texts follow that order, while GetPropertysFieldName
' turns a filter property's member name into one of those column names. Callers fill a
' FilterArguments object, whose setters pass table, column, database type, value and comparison
' operator to the base class, and then hand it to ListAsDataTable. That method builds the WHERE
' text from the filter, creates the command with the system arguments and transaction given to the
' constructor, and runs it.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces

<DataContract()> _
Public Class vw_CustomerProductPricingAll

#Region " Class Members "

	' member variables

  Private mSysArgs As ISystemArguments 
  ''' <summary>
  ''' Transaction given to the constructor and passed to both command creation and execution in
  ''' ListAsDataTable, so the query can run inside a transaction the caller already holds.
  ''' </summary>
  Private mdbTransaction As System.Data.Common.DbTransaction

  ''' <summary>
  ''' View name passed as the table argument to every filter get and set in FilterArguments, and
  ''' returned by TableName.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_CustomerProductPricingAll"

#End Region

#Region " Shared Functions "

	''' <summary>
	''' Maps a member name to its view column name from FieldNames. For example, a member named
	''' CustomerId yields "CustomerID", the casing used in the SELECT lists. Any name not listed
	''' here raises NotSupportedException, including the list properties such as CustomerIds. A new
	''' column therefore needs a case here as well as a constant in FieldNames.
	''' </summary>
	Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Dim name As String

		Select Case m.Name
			Case "Changed"
				name = FieldNames.Changed
			Case "Currency"
				name = FieldNames.Currency
			Case "Customer"
				name = FieldNames.Customer
			Case "CustomerCode"
				name = FieldNames.CustomerCode
			Case "Product"
				name = FieldNames.Product
			Case "CurrencyId"
				name = FieldNames.CurrencyId
			Case "ProductId"
				name = FieldNames.ProductId
			Case "CustomerId"
				name = FieldNames.CustomerId
			Case "VarietyId"
				name = FieldNames.VarietyId
			Case "ProduceId"
				name = FieldNames.ProduceId
			Case "ProductSizeId"
				name = FieldNames.ProductSizeId
			Case "GradeId"
				name = FieldNames.GradeId
			Case "UnitPrice"
				name = FieldNames.UnitPrice
			Case "CustomKey"
				name = FieldNames.CustomKey
			Case "Weight"
				name = FieldNames.Weight
			Case "HandlingUnitId"
				name = FieldNames.HandlingUnitId
			Case "CustomerGroupId"
				name = FieldNames.CustomerGroupId
			Case Else
				' The message names the unsupported member so the failing filter property can be
				' found.
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
		Return name
	End Function
 
	Public Overrides Function ToString() As String
		' Returns the short type name rather than any row data.
		Return Me.GetType.Name
	End Function
#End Region

#Region " Public Overridable Properties "

	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property
#End Region


#Region " Shared Arguments Classes "

	''' <summary>
	''' Names Changed as the class's default member, which reflection reports through
	''' Type.GetDefaultMembers. Each property takes an optional comparison operator that defaults to
	''' "=".
	''' </summary>
	<System.Reflection.DefaultMember("Changed")> _
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

#Region " Public Properties "

		''' <summary>
		''' Changed
		''' </summary>
		<System.ComponentModel.DisplayName("False")> _
		<RadPropertyKey("vw_CustomerProductPricingAll", "Changed")> _
		Public Property Changed(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				' False is passed to the base class as the default value for this read.
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Changed, False)
			End Get
			Set(ByVal value As Boolean)
				' Records the view, column, DbType, value and operator. Setting Changed("<>") =
				' True records "<>" rather than the default "=" for this column.
				SetFilter(TABLE_NAME, FieldNames.Changed, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Currency
		''' </summary>
		Public Property Currency(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Currency, "")
			End Get
			Set(ByVal value As String)
				' Text columns are sent as DbType.AnsiString, the non-Unicode string type, rather
				' than DbType.String.
				SetFilter(TABLE_NAME, FieldNames.Currency, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Customer
		''' </summary>
		Public Property Customer(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Customer, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.Customer, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' CustomerCode
		''' </summary>
		Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Product
		''' </summary>
		Public Property Product(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Product, "")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, FieldNames.Product, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' CurrencyId
		''' </summary>
		Public Property CurrencyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Integer reads pass 0 as the default value.
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CurrencyId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' CurrencyIds allows you to specify a List(Of Integer)
		''' </summary>
		Public WriteOnly Property CurrencyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' Targets the same CurrencyId column as the scalar property but passes a List(Of
				' Integer), plus the name CurrencyIds twice. There is no getter, so the list
				' cannot be read back through this property.
				SetFilter(TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, value, arithOperator, "CurrencyIds", "CurrencyIds")
			End Set
		End Property

		''' <summary>
		''' ProductId
		''' </summary>
		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' ProductIds allows you to specify a List(Of Integer)
		''' </summary>
		Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' Same list form as CurrencyIds, applied to the ProductId column.
				SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
			End Set
		End Property

		''' <summary>
		''' CustomerId
		''' </summary>
		Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' CustomerIds allows you to specify a List(Of Integer)
		''' </summary>
		Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' FieldNames.CustomerId holds "CustomerID", so the column text differs in case
				' from the property name. The same holds for the scalar CustomerId property above.
				SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
			End Set
		End Property

		''' <summary>
		''' VarietyId
		''' </summary>
		Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' VarietyIds allows you to specify a List(Of Integer)
		''' </summary>
		Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List filter on VarietyId, written only.
				SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
			End Set
		End Property

		''' <summary>
		''' ProduceId
		''' </summary>
		Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' ProduceIds allows you to specify a List(Of Integer)
		''' </summary>
		Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List filter on ProduceId, written only.
				SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
			End Set
		End Property

		''' <summary>
		''' ProductSizeId
		''' </summary>
		Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' ProductSizeIds allows you to specify a List(Of Integer)
		''' </summary>
		Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List filter on ProductSizeId, written only.
				SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
			End Set
		End Property

		''' <summary>
		''' GradeId
		''' </summary>
		Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' GradeIds allows you to specify a List(Of Integer)
		''' </summary>
		Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List filter on GradeId, written only.
				SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
			End Set
		End Property

		''' <summary>
		''' UnitPrice
		''' </summary>
		Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Decimal columns pass 0 as the default on read and are written as DbType.Decimal.
				Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitPrice, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' CustomKey
		''' </summary>
		Public Property CustomKey(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomKey, "")
			End Get
			Set(ByVal value As String)
				' CustomKey has only a scalar string filter; no list property exists for it.
				SetFilter(TABLE_NAME, FieldNames.CustomKey, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Weight
		''' </summary>
		Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' Weight is read and written as Decimal, like UnitPrice.
				Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
			End Get
			Set(ByVal value As Decimal)
				SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' HandlingUnitId
		''' </summary>
		Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' HandlingUnitIds allows you to specify a List(Of Integer)
		''' </summary>
		Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' List filter on HandlingUnitId, written only.
				SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
			End Set
		End Property

		''' <summary>
		''' CustomerGroupId
		''' </summary>
		Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerGroupId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' CustomerGroupIds allows you to specify a List(Of Integer)
		''' </summary>
		Public WriteOnly Property CustomerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				' FieldNames.CustomerGroupId holds "CustomerGroupID", so this list filter targets
				' a column whose case differs from the property name.
				SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
			End Set
		End Property

#End Region

  End Class

  ''' <summary>
  ''' Column names of the view. Each constant's text is what goes into SQL, so it must match the
  ''' view column. The 17 column constants appear in the same order in ToArray, OpenRecordSelect and
  ''' ListAsDataTableColumnIndex.
  ''' </summary>
  Public Class FieldNames
    Public Const Changed As String = "Changed"
    Public Const Currency As String = "Currency"
    Public Const Customer As String = "Customer"
    Public Const CustomerCode As String = "CustomerCode"
    Public Const Product As String = "Product"
    Public Const CurrencyId As String = "CurrencyId"
    Public Const ProductId As String = "ProductId"
    Public Const CustomerId As String = "CustomerID"
    Public Const VarietyId As String = "VarietyId"
    Public Const ProduceId As String = "ProduceId"
    Public Const ProductSizeId As String = "ProductSizeId"
    Public Const GradeId As String = "GradeId"
    Public Const UnitPrice As String = "UnitPrice"
    Public Const CustomKey As String = "CustomKey"
    Public Const Weight As String = "Weight"
    Public Const HandlingUnitId As String = "HandlingUnitId"
    Public Const CustomerGroupId As String = "CustomerGroupID"
    ''' <summary>
    ''' SELECT of all 17 columns with unqualified names. ListAsDataTable builds its own
    ''' column-qualified text instead of using this constant.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  Changed, Currency, Customer, CustomerCode, Product, CurrencyId, ProductId, CustomerID, VarietyId, ProduceId, ProductSizeId, GradeId, UnitPrice, CustomKey, Weight, HandlingUnitId, CustomerGroupID FROM dbo.vw_CustomerProductPricingAll"

    ''' <summary>
    ''' Returns the 17 column names in SELECT order. Index 7 is "CustomerID" and index 16 is
    ''' "CustomerGroupID", matching ListAsDataTableColumnIndex. OpenRecordSelect is not included.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {Changed, FieldNames.Currency, FieldNames.Customer, FieldNames.CustomerCode, FieldNames.Product, FieldNames.CurrencyId, FieldNames.ProductId, FieldNames.CustomerId, FieldNames.VarietyId, FieldNames.ProduceId, FieldNames.ProductSizeId, FieldNames.GradeId, FieldNames.UnitPrice, FieldNames.CustomKey, FieldNames.Weight, FieldNames.HandlingUnitId, FieldNames.CustomerGroupId}
    End Function
  End Class

#End Region

#Region " List As DataTable Functions "

  ''' <summary>
  ''' Column positions in the DataTable returned by ListAsDataTable, following the order of its
  ''' SELECT list. If the SELECT text is reordered without updating this enum, index lookups would
  ''' read the wrong column.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    Changed = 0
    Currency = 1
    Customer = 2
    CustomerCode = 3
    Product = 4
    CurrencyId = 5
    ProductId = 6
    CustomerId = 7
    VarietyId = 8
    ProduceId = 9
    ProductSizeId = 10
    GradeId = 11
    UnitPrice = 12
    CustomKey = 13
    Weight = 14
    HandlingUnitId = 15
    CustomerGroupId = 16
  End Enum

  ''' <summary>
  ''' Builds and runs the query for filterArgs and returns the rows as a DataTable. The empty
  ''' replaceSelect and replaceOrderBy strings are passed to CreateCommand together with the base
  ''' SELECT and the WHERE text.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    Dim replaceSelect As String = String.Empty
    Dim replaceOrderBy As String = String.Empty
    ' Every column is qualified with the view name, and the order matches
    ' ListAsDataTableColumnIndex and FieldNames.ToArray.
    Dim openRecordSelect As String = "SELECT  dbo.vw_CustomerProductPricingAll.Changed, dbo.vw_CustomerProductPricingAll.Currency, dbo.vw_CustomerProductPricingAll.Customer, dbo.vw_CustomerProductPricingAll.CustomerCode, dbo.vw_CustomerProductPricingAll.Product, dbo.vw_CustomerProductPricingAll.CurrencyId, dbo.vw_CustomerProductPricingAll.ProductId, dbo.vw_CustomerProductPricingAll.CustomerID, dbo.vw_CustomerProductPricingAll.VarietyId, dbo.vw_CustomerProductPricingAll.ProduceId, dbo.vw_CustomerProductPricingAll.ProductSizeId, dbo.vw_CustomerProductPricingAll.GradeId, dbo.vw_CustomerProductPricingAll.UnitPrice, dbo.vw_CustomerProductPricingAll.CustomKey, dbo.vw_CustomerProductPricingAll.Weight, dbo.vw_CustomerProductPricingAll.HandlingUnitId, dbo.vw_CustomerProductPricingAll.CustomerGroupID FROM dbo.vw_CustomerProductPricingAll"

    ' The WHERE text is generated from the entries the filter setters stored in filterArgs.
    Dim whereFromArrayList As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    ' Any "Key] IN (" fragment in the generated text, meaning an IN list on a bracketed column
    ' whose name ends in Key, becomes NOT IN. Such a list then excludes the given values instead
    ' of matching them.
    whereFromArrayList = whereFromArrayList.Replace("Key] IN (", "Key] NOT IN (")

		Try
      ' The command is disposed when the Using block ends, after ExecuteDataTable has returned its
      ' table.
      Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, openRecordSelect, whereFromArrayList, replaceSelect, replaceOrderBy)
        ListAsDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
    Catch ex As System.Exception
      ' Failures are rethrown as a plain System.Exception carrying only the message. The original
      ' exception type is not kept, and no inner exception is attached.
      Throw New System.Exception(ex.Message)
    End Try
  End Function

#End Region

  ''' <summary>
  ''' Stores the system arguments and transaction that ListAsDataTable passes on each call. Neither
  ''' value is checked here.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub
End Class
