' Extends the Product business object with file-import validation, several SQL fetch helpers and
' the Product filter-argument class. Import validation runs the generic code check and then tries
' to open the product by its code, turning any failure into a RecordNotFound result. Each fetch
' method fills a FilterArguments set, turns it into WHERE text with CreateWhereFromArrayList, and
' hands that text with a fixed SELECT, ORDER BY and GROUP BY to a shared command or list helper,
' so every filter must be set before the WHERE text is built. The nested FilterArguments class
' maps typed properties onto table and column filter entries through GetFilterValue and SetFilter,
' and SetField lets a caller pick one of those properties with a lambda and set it with an
' explicit operator.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator
    Implements IAllocationProduct



#Region "IFileImportObjectValidator Implementation"

    ''' <summary>
    ''' Checks one imported product code in two stages: the generic code check first, then an
    ''' attempt to open the record by that code. The code is passed ByRef, so whatever
    ''' ValidateObjectCode does to it is seen by the caller and used for the open.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        ' Every exception in this block, whether from the generic check, the open, or the rethrow
        ' below, ends as a RecordNotFound result rather than escaping to the import loop.
        Try
            Dim validationResult As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            ' Only the missing-value status stops here, with a product-specific message. Any other
            ' status from the generic check still goes on to the open step.
            If validationResult.Result = IMethodResult.MethodResultStatus.RequiredFieldAbsent Then
                validationResult.ErrorMessage = "Product is required"
                Return validationResult
            End If

            ' Check that product record can be opened
            Dim openResult As IMethodResult = OpenRecordByProductCode(code)
            ' A failed open is turned into an exception so that it reaches the single Catch below
            ' and gets the same "Error opening product" wording as unexpected errors.
            If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(openResult.ErrorMessage)
            End If

            openResult = Nothing
            ' On success the caller gets the generic check's result, not the open result, so its
            ' status and message come from ValidateObjectCode.
            Return validationResult

        Catch ex As Exception
            ' Example: a code "ABC" that cannot be opened gives RecordNotFound with "Error opening
            ' product ABC." followed by the open result's error message.
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, String.Format("Error opening product {0}. {1}", code, ex.Message))

        End Try
    End Function

#End Region

    ''' <summary>
    ''' Returns the listed Product columns for any filter set. It runs on the object's own
    ''' connection and current transaction, so it sees uncommitted changes made inside that
    ''' transaction.
    ''' </summary>
    Public Function FetchProductData(filterArgs As FilterArguments) As DataTable
        Const sql As String = "SELECT ProductId, ProductCode, ProductDescription, VarietyId, GradeId, HandlingUnitId, PackTypeId, ProductSizeId FROM Product"
        Const orderBy As String = LIST_SQL_ORDER_BY
        Const groupBy As String = ""

        Dim where As String = CreateWhereFromArrayList(filterArgs)
        ' The Using block disposes the command once ExecuteDataTable has filled and returned the
        ' table.
        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, orderBy, groupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
    End Function


    ''' <summary>
    ''' Lists the products whose variety has been planted in a module belonging to the given
    ''' supplier, as ID, Code and Description columns for a combo box.
    ''' </summary>
    Public Function FetchListForComboControlBySupplierId(supplierId As Integer) As DataTable

        Dim filterArgs As New FilterArguments
        ' The filter is written against the Supplier table, so the WHERE clause can only be
        ' satisfied through the full join chain below.
        filterArgs.AddParameter("[dbo].[Supplier]", "SupplierId", supplierId, "=")

        ' Product reaches Supplier through Variety, Planting and SupplierModule, so one product
        ' can appear once for every planting and module row it matches.
        Const sql As String = "SELECT  dbo.[Product].ProductId AS [ID], dbo.[Product].ProductCode AS Code, dbo.[Product].ProductDescription AS [Description]  " _
                            & "FROM dbo.[Product] " _
                            & "INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId " _
                            & "INNER JOIN Planting ON Variety.VarietyId = Planting.VarietyId " _
                            & "INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId " _
                            & "INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId"

        Const orderBy As String = " ORDER BY dbo.[Product].ProductCode ASC, dbo.[Product].ProductDescription ASC"
        ' The GROUP BY collapses the duplicate rows from the join. Example: a product whose
        ' variety has three plantings in modules of supplier 7 gives three joined rows and one
        ' combo entry.
        Const groupBy As String = " GROUP BY dbo.Product.ProductId, dbo.Product.ProductCode, dbo.Product.ProductDescription"

        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, where, orderBy, groupBy)
    End Function


    ''' <summary>
    ''' Returns the pallets with the given pallet type and product when that product and pallet type
    ''' pair has no ProductToPalletType row. Example: for pallet type 3 and product 12, if no row
    ''' links 12 to 3, every such pallet is returned; if a link exists the result is empty.
    ''' </summary>
    Public Function FetchPalletsWithWrongProductToPalletType(palletTypeId As Integer, productId As Integer) As DataTable
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim where As String
        Dim filterArgs As New FilterArguments
        filterArgs.ClearFilterParameters()
        ' Both parameters are always added, so the WHERE text built from them is never empty, and
        ' the " AND NOT EXISTS" appended below has a condition to join onto.
        filterArgs.AddParameter("[dbo].[Pallet]", "PalletTypeId", palletTypeId, "=")
        filterArgs.AddParameter("[dbo].[Pallet]", "ProductId", productId, "=")

        Const sql As String = "SELECT      Palletnumber, PalletTypeId, ProductId" & vbCrLf _
                            & "FROM        Pallet"
        where = CreateWhereFromArrayList(filterArgs)
        where &= " AND NOT EXISTS (SELECT        ProductToPalletTypeId, ProductId, PalletTypeId" & vbCrLf _
                & "FROM            ProductToPalletType AS ptp" & vbCrLf _
                & "WHERE        (ptp.ProductId = pallet.ProductId) AND (ptp.PalletTypeId = pallet.PalletTypeId))"

        Return FetchListForComboControl(filterArgs, sql, where, orderBy, groupBy)
    End Function

    ''' <summary>
    ''' Returns product, pallet type and variety rows for inwards products whose linked pallet type
    ''' is a bin type. A caller's filter set is extended in place, so the two conditions added here
    ''' stay on that object after the call.
    ''' </summary>
    Public Function FetchInwardsProductAndPalletTypes(Optional filterArgs As FilterArguments = Nothing) As DataTable
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        ' Sets the filter on the Product.InwardsProduct column, while the next line adds a
        ' condition on PalletType reached through the ProductToPalletType join.
        filterArgs.InwardsProduct = True
        filterArgs.AddParameter("[dbo].[PalletType]", "IsBinPalletType", DbType.Boolean, True, "=")
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        ' A product appears once for each pallet type linked to it in ProductToPalletType, so the
        ' result can hold several rows per product.
        Const sql As String = "SELECT Product.ProductId, Product.ProductCode, PalletType.PalletTypeID, Variety.VarietyId
            FROM Product INNER JOIN
                         ProductToPalletType ON Product.ProductId = ProductToPalletType.ProductId INNER JOIN
                         PalletType ON ProductToPalletType.PalletTypeId = PalletType.PalletTypeID INNER JOIN
                         Variety ON Product.VarietyId = Variety.VarietyId"
        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, where, groupBy, orderBy)
    End Function

    ''' <summary>
    ''' Looks up the order unit type of the product with the given code, matched with an equality
    ''' filter as an ANSI string parameter.
    ''' </summary>
    Public Function GetOrderUnitTypeIdfromProductCode(productCode As String) As Integer
        Const SQL_FETCH As String = "SELECT OrderUnitTypeID FROM Product"

        Dim filterParams As New FilterArguments()
        filterParams.AddParameter(Product.TABLE_NAME, "ProductCode", DbType.AnsiString, productCode, "=")
        Dim where As String = CreateWhereFromArrayList(filterParams)

        ' Nothing is passed for the transaction, so this lookup runs outside any transaction the
        ' object has open.
        Using command As DbCommand = CreateCommand(Me.SysArgs, Nothing, filterParams, SQL_FETCH, where, String.Empty, String.Empty)

            ' The -1 passed with the command is the default value this lookup supplies for the
            ' scalar read.
            Return ExecuteScalar(Of Integer)(Me.SysArgs, command, -1)

        End Using
    End Function

    ''' <summary>
    ''' Returns the ids of all products that share the given product's ExternalProductCode, found
    ''' with a self-join of Product. The given product is included, since it matches its own code.
    ''' Example: if products 5 and 9 share one external code, 5 gives [5, 9].
    ''' </summary>
    Public Function GetMatchingProductIdsOnExternalCode(productId As Integer) As List(Of Int32)
        Dim filterArgs As New Product.FilterArguments
        ' Setting Id filters on ProductId of the un-aliased Product, and the rows returned come
        ' from the Product_1 side of the join.
        filterArgs.Id = productId

        Dim sql As String = "SELECT Product_1.ProductId" & vbCrLf _
                          & "                        FROM Product INNER JOIN" & vbCrLf _
                          & New String(" "c, 23) & "Product AS Product_1 ON Product.ExternalProductCode = Product_1.ExternalProductCode"

        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        Dim where As String = CreateWhereFromArrayList(filterArgs)
        ' Each row of the list is read as its ProductId and collected into the returned list, so
        ' duplicates from the join are kept.
        Return (From dr In CType(FetchList(filterArgs, sql, where, groupBy, orderBy), DataTable).AsEnumerable Select dr.NzInt("ProductId")).ToList

    End Function

    ''' <summary>
    ''' Returns the ids of products whose customer group definition shares a CustomerProductNumber
    ''' with the definition chosen by the given product and customer group, found with a self-join
    ''' of CustomerGroupProductDefinition.
    ''' </summary>
    Public Function GetMatchingProductIdsOnCustomerGroupDefinition(ByVal productId As Integer, ByVal customerGroupId As Integer) As List(Of Int32)
        ' This uses the definition table's own filter class, so CustomerGroupId and ProductId are
        ' written against that table rather than against Product.
        Dim filterArgs As New CustomerGroupProductDefinition.FilterArguments
        filterArgs.CustomerGroupId = customerGroupId
        filterArgs.ProductId = productId

        Const sql As String = "SELECT
                            CustomerGroupProductDefinition_1.ProductId
                        FROM
                            CustomerGroupProductDefinition
                            INNER JOIN CustomerGroupProductDefinition AS CustomerGroupProductDefinition_1 ON CustomerGroupProductDefinition.CustomerProductNumber = CustomerGroupProductDefinition_1.CustomerProductNumber"

        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        Dim where As String = CreateWhereFromArrayList(filterArgs)
        ' Rows are read as ProductId values from the aliased side, the same way as in the external
        ' code lookup above.
        Return (From dr In CType(FetchList(filterArgs, sql, where, groupBy, orderBy), DataTable).AsEnumerable Select dr.NzInt("ProductId")).ToList
    End Function

#Region "FilterArguments Class"
    Partial Public Shadows Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Builds a Product filter set, taking existing entries from a general Torvovia.Core filter
        ''' set when one is given. With Nothing it starts empty.
        ''' </summary>
        Public Sub New(args As Torvovia.Core.FilterArguments)
            MyBase.New()

            If args IsNot Nothing Then LoadFromBaseArgs(args)
        End Sub

#Region "Properties"
        ''' <summary>
        ''' The list properties below register a whole list as one filter value for their column.
        ''' ProductCodes, Ids, VarietyIds, GradeIds and BrandIds use the same columns as
        ''' ProductCode, Id, VarietyId, GradeId and BrandId, so setting both forms addresses one
        ''' column entry.
        ''' </summary>
        Public Overloads Property ProductCodes(Optional arithOperator As String = "=") As List(Of String)
            Get
                ' A new empty list is passed as the fallback when no ProductCode list has been
                ' set.
                Return GetFilterValue(Product.TABLE_NAME, "ProductCode", New List(Of String))
            End Get
            Set(value As List(Of String))
                SetFilter(Product.TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The write-only list properties have no getter, so they cannot be named in a SetField
        ''' lambda and must be set directly.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        Public WriteOnly Property ProductColourIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "ProductColourId", DbType.Int32, value, "=")
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property
        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "BrandID", DbType.Int32, value, "=")
            End Set
        End Property

        Public WriteOnly Property ItemBrandIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "ItemBrandId", DbType.Int32, value, "=")
            End Set
        End Property

        Public WriteOnly Property FruitLabelIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "FruitLabelId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Shadows hides the base class Ids, so only a variable typed as this FilterArguments
        ''' reaches the Product.ProductId list filter.
        ''' </summary>
        Public Shadows WriteOnly Property Ids(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property


        Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(Product.TABLE_NAME, "PackTypeId", DbType.Int32, value, "=")
            End Set
        End Property

#Region "Standard Filters"

        ''' <summary>
        ''' Each standard filter reads its column entry with a typed fallback (0, "", False, 0D,
        ''' Date.MinValue or Nothing) and writes it with the chosen operator. Example: Id("&gt;") =
        ''' 0 adds a ProductId &gt; 0 condition.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PickingMethodId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "PickingMethodId", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProductColourId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ProductColourId", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                SetFilter(Product.TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column name comes from DISPLAY_FIELDNAME rather than a literal, so this filter
        ''' follows whatever that constant names.
        ''' </summary>
        Public Overloads Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Product.TABLE_NAME, Product.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(Product.TABLE_NAME, Product.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FruitPerPack(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Product.TABLE_NAME, "Weight", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(Product.TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property InwardsProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Product.TABLE_NAME, "InwardsProduct", False)
            End Get
            Set(value As Boolean)
                SetFilter(Product.TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Product.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Product.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through SetDateRange instead of the single-operator
        ''' property above.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Product.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Product.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Product.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(Product.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The filter value is a byte array with the Binary type, and Nothing is its fallback.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(Product.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(Product.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property LogisticsProductMapping(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "LogisticsProductMapping", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "LogisticsProductMapping", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column is written "LabelTypeID" to match the database column name, not the property
        ''' name.
        ''' </summary>
        Public Property LabelTypeId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "LabelTypeID", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BestBeforeDays(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "BestBeforeDays", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "BestBeforeDays", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ExternalProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ExternalProductCode", "")
            End Get
            Set(value As String)
                SetFilter(Product.TABLE_NAME, "ExternalProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ExternalProductBarCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ExternalProductBarCode", "")
            End Get
            Set(value As String)
                SetFilter(Product.TABLE_NAME, "ExternalProductBarCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property LabelProductText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Product.TABLE_NAME, "LabelProductText", "")
            End Get
            Set(value As String)
                SetFilter(Product.TABLE_NAME, "LabelProductText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Single-value form of BrandIds, writing the same BrandID column with a chosen operator.
        ''' </summary>
        Public Property BrandId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "BrandID", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column is written "OrderUnitTypeID", the same column that
        ''' GetOrderUnitTypeIdfromProductCode reads.
        ''' </summary>
        Public Property OrderUnitTypeId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Product.TABLE_NAME, "OrderUnitTypeID", 0)
            End Get
            Set(value As Int32)
                SetFilter(Product.TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ShowBrand(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ShowBrand", False)
            End Get
            Set(value As Boolean)
                SetFilter(Product.TABLE_NAME, "ShowBrand", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property ShowPackType(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ShowPackType", False)
            End Get
            Set(value As Boolean)
                SetFilter(Product.TABLE_NAME, "ShowPackType", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property ShowGrower(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ShowGrower", False)
            End Get
            Set(value As Boolean)
                SetFilter(Product.TABLE_NAME, "ShowGrower", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property ShowSize(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Product.TABLE_NAME, "ShowSize", False)
            End Get
            Set(value As Boolean)
                SetFilter(Product.TABLE_NAME, "ShowSize", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter property that the lambda names, e.g. SetField(Function(f) f.Id, "&gt;", 0).
        ''' </summary>
        Public Sub SetField(Of T)(ByVal field As System.Linq.Expressions.Expression(Of Func(Of FilterArguments, T)), ByVal arithOperator As String, ByVal value As Object)
            ' A property with optional parameters, such as f.Id, appears in the expression tree as
            ' a call to its getter method, so the body is read as a method call first.
            Dim getter As System.Linq.Expressions.MethodCallExpression = TryCast(field.Body, System.Linq.Expressions.MethodCallExpression)
            ' Substring(4) strips the four-character "get_" prefix from the getter method's name.
            ' A plain property body is read as a member access instead, and any other lambda body
            ' makes the DirectCast throw.
            Dim name As String = If(getter IsNot Nothing, getter.Method.Name.Substring(4), DirectCast(field.Body, System.Linq.Expressions.MemberExpression).Member.Name)
            ' Late-bound assignment: the operator goes to the property's parameter and the value
            ' to its setter. Example: SetField(Function(f) f.Id, ">", 0) resolves "Id" and sets
            ' Id(">") = 0, a ProductId > 0 filter.
            CallByName(Me, name, CallType.Let, arithOperator, value)
        End Sub

#End Region

#End Region

    End Class
#End Region
End Class
