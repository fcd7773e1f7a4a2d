' Reads rows of the database view vw_CustomerGroupProductMappingMerged into a DataTable and
' provides typed filters for that read. A caller constructs the outer class with system arguments
' and a DbTransaction, sets properties on a nested FilterArguments instance, and passes that
' instance to ListAsDataTable. ListAsDataTable turns the filter into a WHERE clause and runs a
' fixed column list through the Torvovia.Core.Data helpers. GetPropertysFieldName, FieldNames,
' FieldNames.OpenRecordSelect, ListAsDataTableColumnIndex and the SELECT text all describe the
' same 29 columns in the same order, so adding, removing or reordering a column means changing
' every one of them together.
Imports System.Data.Common

<System.Runtime.Serialization.DataContract>
Public Class vw_CustomerGroupProductMappingMerged

	''' <summary>
	''' Set only by the constructor and handed unchanged to every Torvovia.Core.Data call in
	''' ListAsDataTable.
	''' </summary>
	Private mSysArgs As Torvovia.Interfaces.ISystemArguments
	''' <summary>
	''' Set only by the constructor and passed to both CreateCommand and ExecuteDataTable, so the
	''' command and its execution use the same transaction object the caller supplied.
	''' </summary>
	Private mdbTransaction As DbTransaction

	''' <summary>
	''' Every FilterArguments property uses this as its table key, and the TableName property
	''' exposes it on instances, so renaming the view only needs this constant plus the SQL strings.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_CustomerGroupProductMappingMerged"

	''' <summary>
	''' Maps a reflected member name to the view's column spelling for filter expressions. Most
	''' names map to themselves, but seven differ in the casing of "ID", such as LabelTypeId,
	''' BrandId and CustomerGroupId. For example, a member named "BrandId" returns "BrandID". Names
	''' that are not listed throw, and that includes the list-valued filter properties such as
	''' "ProductIds".
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ProductId" : Return "ProductId"
			Case "Product" : Return "Product"
			Case "HandlingUnitId" : Return "HandlingUnitId"
			Case "ProductSizeId" : Return "ProductSizeId"
			Case "PackTypeId" : Return "PackTypeId"
			Case "VarietyId" : Return "VarietyId"
			Case "VarietyDescription" : Return "VarietyDescription"
			Case "GradeId" : Return "GradeId"
			Case "ProduceId" : Return "ProduceId"
			Case "ProduceDescription" : Return "ProduceDescription"
			Case "PickingMethodId" : Return "PickingMethodId"
			Case "ProductColourId" : Return "ProductColourId"
			Case "LabelTypeId" : Return "LabelTypeID"
			Case "OrderSizeId" : Return "OrderSizeID"
			Case "ProductGroupId" : Return "ProductGroupID"
			Case "ProductGroupDescription" : Return "ProductGroupDescription"
			Case "BrandId" : Return "BrandID"
			Case "StockTakeGroupId" : Return "StockTakeGroupID"
			Case "ProductFreightCodeId" : Return "ProductFreightCodeID"
			Case "DowngradeProductId" : Return "DowngradeProductId"
			Case "CustomerGroupProductDefinitionId" : Return "CustomerGroupProductDefinitionId"
			Case "CustomerProductNumber" : Return "CustomerProductNumber"
			Case "CustomerProductDescription" : Return "CustomerProductDescription"
			Case "CustomerBarcode" : Return "CustomerBarcode"
			Case "CustomerGroupId" : Return "CustomerGroupID"
			Case "DeletedDate" : Return "DeletedDate"
			Case "ImportProductMappingId" : Return "ImportProductMappingId"
			Case "MappingCode" : Return "MappingCode"
			Case "InventoryImportFormatId" : Return "InventoryImportFormatId"
			' The exception message includes the member name, so the caller can see which property
			' was used in an unsupported way.
			Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returns the class name "vw_CustomerGroupProductMappingMerged" and no row or filter content,
	''' whatever state the instance is in.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name
	End Function

	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Builds the WHERE text from filterArgs, creates a command from the fixed SELECT plus that
	''' text, and returns the resulting table. Result columns come back in SELECT order, which is
	''' why ListAsDataTableColumnIndex can address them by position.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

		' Both sort strings stay empty in this method and are handed to CreateCommand as they are;
		' no sort order is chosen here.
		Dim loadSortOrder As String = String.Empty
		Dim optionalSortOverride As String = String.Empty

		'Get filter bits etc.

		Dim sSQL As String = "SELECT  dbo.vw_CustomerGroupProductMappingMerged.ProductId, dbo.vw_CustomerGroupProductMappingMerged.Product, dbo.vw_CustomerGroupProductMappingMerged.HandlingUnitId, dbo.vw_CustomerGroupProductMappingMerged.ProductSizeId, dbo.vw_CustomerGroupProductMappingMerged.PackTypeId, dbo.vw_CustomerGroupProductMappingMerged.VarietyId, dbo.vw_CustomerGroupProductMappingMerged.VarietyDescription, dbo.vw_CustomerGroupProductMappingMerged.GradeId, dbo.vw_CustomerGroupProductMappingMerged.ProduceId, dbo.vw_CustomerGroupProductMappingMerged.ProduceDescription, dbo.vw_CustomerGroupProductMappingMerged.PickingMethodId, dbo.vw_CustomerGroupProductMappingMerged.ProductColourId, dbo.vw_CustomerGroupProductMappingMerged.LabelTypeID, dbo.vw_CustomerGroupProductMappingMerged.OrderSizeID, dbo.vw_CustomerGroupProductMappingMerged.ProductGroupID, dbo.vw_CustomerGroupProductMappingMerged.ProductGroupDescription, dbo.vw_CustomerGroupProductMappingMerged.BrandID, dbo.vw_CustomerGroupProductMappingMerged.StockTakeGroupID, dbo.vw_CustomerGroupProductMappingMerged.ProductFreightCodeID, dbo.vw_CustomerGroupProductMappingMerged.DowngradeProductId, dbo.vw_CustomerGroupProductMappingMerged.CustomerGroupProductDefinitionId, dbo.vw_CustomerGroupProductMappingMerged.CustomerProductNumber, dbo.vw_CustomerGroupProductMappingMerged.CustomerProductDescription, dbo.vw_CustomerGroupProductMappingMerged.CustomerBarcode, dbo.vw_CustomerGroupProductMappingMerged.CustomerGroupID, dbo.vw_CustomerGroupProductMappingMerged.DeletedDate, dbo.vw_CustomerGroupProductMappingMerged.ImportProductMappingId, dbo.vw_CustomerGroupProductMappingMerged.MappingCode, dbo.vw_CustomerGroupProductMappingMerged.InventoryImportFormatId FROM dbo.vw_CustomerGroupProductMappingMerged"
		' The WHERE text depends only on filterArgs. The SELECT above it qualifies every column
		' with the dbo view name and lists them in the same order as ListAsDataTableColumnIndex.
		Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Try
			Dim oData As System.Data.DataTable
			' The Using block disposes the command when it exits, including when ExecuteDataTable
			' throws, and the transaction is passed again alongside it.
			Using oCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSQL, sWhere, loadSortOrder, optionalSortOverride)
				oData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, oCmd)
			End Using
			' oData is assigned inside the Using block and returned after the command has already
			' been disposed.
			Return oData
		Catch ex As System.Exception
			' Callers receive a plain System.Exception carrying the original message text. The
			' original exception type and stack are not attached as InnerException, so catching a
			' specific database exception type here never matches.
			Throw New Exception(ex.Message)
		End Try

	End Function

	''' <summary>
	''' Stores both arguments without checks; no database work happens until ListAsDataTable is
	''' called.
	''' </summary>
	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

	''' <summary>
	''' Each property records or reads one condition keyed by TABLE_NAME and a column name through
	''' the base class's SetFilter and GetFilterValue. Scalar setters take an optional operator that
	''' defaults to "="; for example, f.ProductId("&gt;") = 10 hands the value 10 and "&gt;" to
	''' SetFilter for column ProductId. Property names that end in "Id" sometimes use the "ID"
	''' column spelling as their key.
	''' </summary>
	Public Class FilterArguments

		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary>
		''' Among the properties here, only ProductId carries these two attributes; the other
		''' filters are plain properties.
		''' </summary>
		<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ProductId"), System.ComponentModel.DisplayName("False")>
		Public Overloads Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' This is the only getter that passes an explicit default of 0; the other getters
				' rely on GetFilterValue's own overload.
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The list form is write-only and targets the same ProductId column as the scalar
		''' property. It also passes two extra name arguments; for example, assigning {3, 7} hands
		''' both values and the operator to SetFilter as one list.
		''' </summary>
		Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
			End Set
		End Property

		''' <summary>
		''' String filters use DbType.String and have no list counterpart, so you can only set one
		''' string value per property.
		''' </summary>
		Public Overloads Property Product(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "Product")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' This getter has no explicit default, unlike ProductId, so any unset value comes from
		''' whatever GetFilterValue(Of Integer) returns.
		''' </summary>
		Public Overloads Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Like every "Ids" property, the column key matches the scalar form's key, so you can
		''' reach the same column through either the scalar or the list property.
		''' </summary>
		Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
			End Set
		End Property

		Public Overloads Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
			End Set
		End Property

		Public Overloads Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
			End Set
		End Property

		Public Overloads Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
			End Set
		End Property

		Public Overloads Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "VarietyDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Integer filters are mapped as DbType.Int32 throughout this class.
		''' </summary>
		Public Overloads Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
			End Set
		End Property

		Public Overloads Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
			End Set
		End Property

		Public Overloads Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Overloads Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PickingMethodId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PickingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator, "PickingMethodIds", "PickingMethodIds")
			End Set
		End Property

		Public Overloads Property ProductColourId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductColourId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductColourIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator, "ProductColourIds", "ProductColourIds")
			End Set
		End Property

		''' <summary>
		''' The property is named LabelTypeId, but its key is "LabelTypeID", the same spelling as
		''' GetPropertysFieldName and FieldNames.LabelTypeId, so keys stay consistent across all
		''' three.
		''' </summary>
		Public Overloads Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "LabelTypeID")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The list form reuses the "LabelTypeID" spelling, while its two extra name arguments use
		''' the property's own "Ids" spelling.
		''' </summary>
		Public WriteOnly Property LabelTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator, "LabelTypeIds", "LabelTypeIds")
			End Set
		End Property

		Public Overloads Property OrderSizeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderSizeID")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property OrderSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator, "OrderSizeIds", "OrderSizeIds")
			End Set
		End Property

		Public Overloads Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductGroupID")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
			End Set
		End Property

		''' <summary>
		''' Both description filters, for ProductGroup and Produce, are strings, so you cannot
		''' filter them by a list of values.
		''' </summary>
		Public Overloads Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "ProductGroupDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Overloads Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "BrandID")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
			End Set
		End Property

		Public Overloads Property StockTakeGroupId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "StockTakeGroupID")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "StockTakeGroupID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property StockTakeGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "StockTakeGroupID", DbType.Int32, value, arithOperator, "StockTakeGroupIds", "StockTakeGroupIds")
			End Set
		End Property

		Public Overloads Property ProductFreightCodeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductFreightCodeID")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "ProductFreightCodeID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductFreightCodeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "ProductFreightCodeID", DbType.Int32, value, arithOperator, "ProductFreightCodeIds", "ProductFreightCodeIds")
			End Set
		End Property

		Public Overloads Property DowngradeProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DowngradeProductId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "DowngradeProductId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property DowngradeProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "DowngradeProductId", DbType.Int32, value, arithOperator, "DowngradeProductIds", "DowngradeProductIds")
			End Set
		End Property

		''' <summary>
		''' Its key is "CustomerGroupProductDefinitionId" with a lowercase "d", the same as the
		''' SELECT text and FieldNames.
		''' </summary>
		Public Overloads Property CustomerGroupProductDefinitionId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerGroupProductDefinitionId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "CustomerGroupProductDefinitionId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property CustomerGroupProductDefinitionIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "CustomerGroupProductDefinitionId", DbType.Int32, value, arithOperator, "CustomerGroupProductDefinitionIds", "CustomerGroupProductDefinitionIds")
			End Set
		End Property

		Public Overloads Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerProductNumber")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerProductNumber", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Overloads Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerProductDescription")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerProductDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' CustomerBarcode is a string filter like CustomerProductNumber, so the chosen operator
		''' applies to text comparison rather than numeric comparison.
		''' </summary>
		Public Overloads Property CustomerBarcode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomerBarcode")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "CustomerBarcode", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The key is "CustomerGroupID", which matches GetPropertysFieldName, where
		''' "CustomerGroupId" maps to "CustomerGroupID".
		''' </summary>
		Public Overloads Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerGroupID")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "CustomerGroupID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property CustomerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "CustomerGroupID", DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
			End Set
		End Property

		''' <summary>
		''' DeletedDate is the only date column, and it is the only filter passed as
		''' DbType.DateTime.
		''' </summary>
		Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate")
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The date column has no list form. It gets a two-bound range instead, and SetDateRange
		''' receives both bounds together under the DeletedDate key.
		''' </summary>
		Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		''' <summary>
		''' ImportProductMappingId keeps the lowercase "d" spelling in its key, the property name,
		''' and FieldNames alike.
		''' </summary>
		Public Overloads Property ImportProductMappingId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ImportProductMappingId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "ImportProductMappingId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ImportProductMappingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "ImportProductMappingId", DbType.Int32, value, arithOperator, "ImportProductMappingIds", "ImportProductMappingIds")
			End Set
		End Property

		''' <summary>
		''' MappingCode is a string filter, so unlike the Id columns on either side of it, it has no
		''' list form.
		''' </summary>
		Public Overloads Property MappingCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "MappingCode")
			End Get
			Set(ByVal value As String)
				SetFilter(TABLE_NAME, "MappingCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Overloads Property InventoryImportFormatId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "InventoryImportFormatId")
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "InventoryImportFormatId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Assigning {2, 5} hands both values under column InventoryImportFormatId, the last column
		''' in the view's order.
		''' </summary>
		Public WriteOnly Property InventoryImportFormatIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(TABLE_NAME, "InventoryImportFormatId", DbType.Int32, value, arithOperator, "InventoryImportFormatIds", "InventoryImportFormatIds")
			End Set
		End Property

	End Class

	''' <summary>
	''' The constants hold the exact column spellings that the view returns, including the "ID"
	''' casing, so you can use them to index DataRow columns or DataTable columns by name.
	''' </summary>
	Public Class FieldNames

		Public Const ProductId As String = "ProductId"
		Public Const Product As String = "Product"
		Public Const HandlingUnitId As String = "HandlingUnitId"
		Public Const ProductSizeId As String = "ProductSizeId"
		Public Const PackTypeId As String = "PackTypeId"
		Public Const VarietyId As String = "VarietyId"
		Public Const VarietyDescription As String = "VarietyDescription"
		Public Const GradeId As String = "GradeId"
		Public Const ProduceId As String = "ProduceId"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const PickingMethodId As String = "PickingMethodId"
		Public Const ProductColourId As String = "ProductColourId"
		Public Const LabelTypeId As String = "LabelTypeID"
		Public Const OrderSizeId As String = "OrderSizeID"
		Public Const ProductGroupId As String = "ProductGroupID"
		Public Const ProductGroupDescription As String = "ProductGroupDescription"
		Public Const BrandId As String = "BrandID"
		Public Const StockTakeGroupId As String = "StockTakeGroupID"
		Public Const ProductFreightCodeId As String = "ProductFreightCodeID"
		Public Const DowngradeProductId As String = "DowngradeProductId"
		Public Const CustomerGroupProductDefinitionId As String = "CustomerGroupProductDefinitionId"
		Public Const CustomerProductNumber As String = "CustomerProductNumber"
		Public Const CustomerProductDescription As String = "CustomerProductDescription"
		Public Const CustomerBarcode As String = "CustomerBarcode"
		Public Const CustomerGroupId As String = "CustomerGroupID"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const ImportProductMappingId As String = "ImportProductMappingId"
		Public Const MappingCode As String = "MappingCode"
		Public Const InventoryImportFormatId As String = "InventoryImportFormatId"

		''' <summary>
		''' Builds a new array on each call, in SELECT order, so index i matches
		''' ListAsDataTableColumnIndex value i. For example, ToArray()(16) is "BrandID" and
		''' ListAsDataTableColumnIndex.BrandId is 16.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {ProductId, Product, HandlingUnitId, ProductSizeId, PackTypeId, VarietyId, VarietyDescription, GradeId, ProduceId, ProduceDescription, PickingMethodId, ProductColourId, LabelTypeId, OrderSizeId, ProductGroupId, ProductGroupDescription, BrandId, StockTakeGroupId, ProductFreightCodeId, DowngradeProductId, CustomerGroupProductDefinitionId, CustomerProductNumber, CustomerProductDescription, CustomerBarcode, CustomerGroupId, DeletedDate, ImportProductMappingId, MappingCode, InventoryImportFormatId}
		End Function

		''' <summary>
		''' Lists the same columns unqualified and without a WHERE clause; ListAsDataTable keeps its
		''' own qualified copy and does not use this constant.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  ProductId, Product, HandlingUnitId, ProductSizeId, PackTypeId, VarietyId, VarietyDescription, GradeId, ProduceId, ProduceDescription, PickingMethodId, ProductColourId, LabelTypeID, OrderSizeID, ProductGroupID, ProductGroupDescription, BrandID, StockTakeGroupID, ProductFreightCodeID, DowngradeProductId, CustomerGroupProductDefinitionId, CustomerProductNumber, CustomerProductDescription, CustomerBarcode, CustomerGroupID, DeletedDate, ImportProductMappingId, MappingCode, InventoryImportFormatId FROM dbo.vw_CustomerGroupProductMappingMerged"

	End Class

	''' <summary>
	''' Zero-based column positions in the DataTable that ListAsDataTable returns, valid only while
	''' the SELECT column order stays unchanged. For example,
	''' row(ListAsDataTableColumnIndex.DeletedDate) reads position 25.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex As Integer
		ProductId = 0
		Product = 1
		HandlingUnitId = 2
		ProductSizeId = 3
		PackTypeId = 4
		VarietyId = 5
		VarietyDescription = 6
		GradeId = 7
		ProduceId = 8
		ProduceDescription = 9
		PickingMethodId = 10
		ProductColourId = 11
		LabelTypeId = 12
		OrderSizeId = 13
		ProductGroupId = 14
		ProductGroupDescription = 15
		BrandId = 16
		StockTakeGroupId = 17
		ProductFreightCodeId = 18
		DowngradeProductId = 19
		CustomerGroupProductDefinitionId = 20
		CustomerProductNumber = 21
		CustomerProductDescription = 22
		CustomerBarcode = 23
		CustomerGroupId = 24
		DeletedDate = 25
		ImportProductMappingId = 26
		MappingCode = 27
		''' <summary>
		''' The highest value, 28, equals the column count of 29 minus one, matching the length of
		''' FieldNames.ToArray().
		''' </summary>
		InventoryImportFormatId = 28
	End Enum

End Class
