' Reads rows of the dbo.vw_SalesBoardOrderData database view into a DataTable. It also supplies
' the column names, ordinals and property-to-column mapping that callers use to reach that data.
' The constructor stores system arguments and a transaction. ListAsDataTable hands both, with a
' where clause built from the filter arguments, to the shared Data helpers that build and run the
' command. FieldNames holds each column name as a constant, ListAsDataTableColumnIndex gives each
' column's position in the query result, and GetPropertysFieldName turns a property name from a
' filter expression into its column name.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection

<DataContract>
Partial Public Class vw_SalesBoardOrderData

#Region "Private variables"
    ''' <summary>
    ''' System arguments given to the constructor. They are passed unchanged into every
    ''' Data.CreateCommand and Data.ExecuteDataTable call this instance makes.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction given to the constructor and passed to both the command creation and the
    ''' execution in ListAsDataTable, so every read made through one instance uses the same
    ''' transaction object.
    ''' </summary>
    Private mdbTransaction As DbTransaction
#End Region

#Region "Const"
    ''' <summary>
    ''' View name returned by TableName. The SQL text in this class names the view directly and does
    ''' not read this constant, so changing it alone does not change which view is queried.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_SalesBoardOrderData"
#End Region

#Region "Enums"
    ''' <summary>
    ''' Zero-based position of each column in the DataTable returned by ListAsDataTable, in the same
    ''' order as its SELECT list. For example, row(ListAsDataTableColumnIndex.Units) reads the sixth
    ''' column, at index 5. The four 'N/A' columns that query appends sit at positions 46 to 49 and
    ''' have no member here. Adding, removing or reordering a column in the query therefore means
    ''' renumbering this enum as well.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        DespatchDate = 0
        SortField = 1
        Status = 2
        Customer = 3
        ''' <summary>
        ''' Bracketed because Order is a Visual Basic keyword. The value 4 matches the bracketed
        ''' [Order] column, which is the fifth in the ListAsDataTable query.
        ''' </summary>
        [Order] = 4
        Units = 5
        GradeCode = 6
        GradeDescription = 7
        HandlingUnitCode = 8
        HandlingUnitDescription = 9
        PackTypeCode = 10
        PackTypeDescription = 11
        ProductSizeCode = 12
        ProductSizeDescription = 13
        BrandCode = 14
        BrandDescription = 15
        ItemBrandCode = 16
        ItemBrandDescription = 17
        VarietyCode = 18
        VarietyDescription = 19
        ProductCode = 20
        ProductDescription = 21
        ProductColourCode = 22
        ProductColourDescription = 23
        ProduceCode = 24
        ProduceDescription = 25
        FacilityId = 26
        FacilityCode = 27
        FacilityDescription = 28
        CustomerId = 29
        CustomerGroupId = 30
        OrderStatusId = 31
        InwardsProduct = 32
        LabelTypeDescription = 33
        ProductGroupCode = 34
        ProductGroupDescription = 35
        VarietyId = 36
        BrandId = 37
        HandlingUnitId = 38
        PackTypeId = 39
        GradeId = 40
        ProduceId = 41
        ProductColourId = 42
        LabelTypeId = 43
        ProductGroupId = 44
        ProductSizeId = 45
    End Enum
#End Region

#Region "Enum Based Field Names"
    'NOTES:
    ' This should be replaced by the RadPropertyKey System

    'Nested class of database field names
    ' Used by GetPropertysFieldName
    Public Class FieldNames
        Public Const DespatchDate As String = "DespatchDate"
        Public Const SortField As String = "SortField"
        Public Const Status As String = "Status"
        Public Const Customer As String = "Customer"
        Public Const Order As String = "Order"
        Public Const Units As String = "Units"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const ItemBrandCode As String = "ItemBrandCode"
        Public Const ItemBrandDescription As String = "ItemBrandDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const FacilityId As String = "FacilityId"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        ''' <summary>
        ''' Spelled with an upper-case ID, unlike the property name CustomerId that
        ''' GetPropertysFieldName maps to it. The same holds for CustomerGroupID, OrderStatusID,
        ''' BrandID, LabelTypeID and ProductGroupID, while the other Id columns keep the lower-case
        ''' spelling.
        ''' </summary>
        Public Const CustomerId As String = "CustomerID"
        Public Const CustomerGroupId As String = "CustomerGroupID"
        Public Const OrderStatusId As String = "OrderStatusID"
        Public Const InwardsProduct As String = "InwardsProduct"
        Public Const LabelTypeDescription As String = "LabelTypeDescription"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const BrandId As String = "BrandID"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const GradeId As String = "GradeId"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProductColourId As String = "ProductColourId"
        Public Const LabelTypeId As String = "LabelTypeID"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductSizeId As String = "ProductSizeId"

        ''' <summary>
        ''' Plain SELECT of the 46 view columns in the same order as ListAsDataTableColumnIndex and
        ''' ToArray. Unlike the ListAsDataTable query, it has no view-name prefixes, no four 'N/A'
        ''' columns and no where clause.
        ''' </summary>
        Public Const OpenRecordSelect As String =
           "SELECT " _
         & " DespatchDate" _
         & ", SortField" _
         & ", Status" _
         & ", Customer" _
         & ", Order" _
         & ", Units" _
         & ", GradeCode" _
         & ", GradeDescription" _
         & ", HandlingUnitCode" _
         & ", HandlingUnitDescription" _
         & ", PackTypeCode" _
         & ", PackTypeDescription" _
         & ", ProductSizeCode" _
         & ", ProductSizeDescription" _
         & ", BrandCode" _
         & ", BrandDescription" _
         & ", ItemBrandCode" _
         & ", ItemBrandDescription" _
         & ", VarietyCode" _
         & ", VarietyDescription" _
         & ", ProductCode" _
         & ", ProductDescription" _
         & ", ProductColourCode" _
         & ", ProductColourDescription" _
         & ", ProduceCode" _
         & ", ProduceDescription" _
         & ", FacilityId" _
         & ", FacilityCode" _
         & ", FacilityDescription" _
         & ", CustomerID" _
         & ", CustomerGroupID" _
         & ", OrderStatusID" _
         & ", InwardsProduct" _
         & ", LabelTypeDescription" _
         & ", ProductGroupCode" _
         & ", ProductGroupDescription" _
         & ", VarietyId" _
         & ", BrandID" _
         & ", HandlingUnitId" _
         & ", PackTypeId" _
         & ", GradeId" _
         & ", ProduceId" _
         & ", ProductColourId" _
         & ", LabelTypeID" _
         & ", ProductGroupID" _
         & ", ProductSizeId" _
         & " FROM dbo.vw_SalesBoardOrderData"

        ''' <summary>
        ''' Builds a new array on each call, so callers may change the result without affecting
        ''' later calls. Its order matches the enum, so ToArray()(i) names the column at
        ''' ListAsDataTableColumnIndex value i; for example, ToArray()(29) is CustomerID and
        ''' ToArray()(45) is ProductSizeId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
            DespatchDate, SortField, Status, Customer, Order, Units, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, ProductSizeCode, ProductSizeDescription, BrandCode, BrandDescription, ItemBrandCode, ItemBrandDescription, VarietyCode, VarietyDescription, ProductCode, ProductDescription, ProductColourCode, ProductColourDescription, ProduceCode, ProduceDescription, FacilityId, FacilityCode, FacilityDescription, CustomerId, CustomerGroupId, OrderStatusId, InwardsProduct, LabelTypeDescription, ProductGroupCode, ProductGroupDescription, VarietyId, BrandId, HandlingUnitId, PackTypeId, GradeId, ProduceId, ProductColourId, LabelTypeId, ProductGroupId, ProductSizeId}
        End Function
    End Class

    ''' <summary>
    ''' Returns the name of the field(column) that corresponds to the property of the class, so a LINQ expression can convert to SQL
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks>If using Arguments Object for search, replace calls to this function (using API) with FieldNames class (or use RadPropertyKey Attributes)</remarks>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        ' Compares the member's name with each property name and returns the matching column
        ' constant. For example, a member named BrandId yields BrandID, and one named Units yields
        ' Units. A Nothing argument fails on m.Name with a NullReferenceException before any case
        ' is tested.
        Select Case m.Name
            Case "DespatchDate"
                Return FieldNames.DespatchDate
            Case "SortField"
                Return FieldNames.SortField
            Case "Status"
                Return FieldNames.Status
            Case "Customer"
                Return FieldNames.Customer
            Case "Order"
                Return FieldNames.Order
            Case "Units"
                Return FieldNames.Units
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "PackTypeCode"
                Return FieldNames.PackTypeCode
            Case "PackTypeDescription"
                Return FieldNames.PackTypeDescription
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "BrandDescription"
                Return FieldNames.BrandDescription
            Case "ItemBrandCode"
                Return FieldNames.ItemBrandCode
            Case "ItemBrandDescription"
                Return FieldNames.ItemBrandDescription
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "ProductColourCode"
                Return FieldNames.ProductColourCode
            Case "ProductColourDescription"
                Return FieldNames.ProductColourDescription
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case "ProduceDescription"
                Return FieldNames.ProduceDescription
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "CustomerId"
                Return FieldNames.CustomerId
            Case "CustomerGroupId"
                Return FieldNames.CustomerGroupId
            Case "OrderStatusId"
                Return FieldNames.OrderStatusId
            Case "InwardsProduct"
                Return FieldNames.InwardsProduct
            Case "LabelTypeDescription"
                Return FieldNames.LabelTypeDescription
            Case "ProductGroupCode"
                Return FieldNames.ProductGroupCode
            Case "ProductGroupDescription"
                Return FieldNames.ProductGroupDescription
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "BrandId"
                Return FieldNames.BrandId
            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId
            Case "PackTypeId"
                Return FieldNames.PackTypeId
            Case "GradeId"
                Return FieldNames.GradeId
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "ProductColourId"
                Return FieldNames.ProductColourId
            Case "LabelTypeId"
                Return FieldNames.LabelTypeId
            Case "ProductGroupId"
                Return FieldNames.ProductGroupId
            Case "ProductSizeId"
                Return FieldNames.ProductSizeId
            Case Else
                ' Any member name not listed above ends here. The message quotes the name, so the
                ' caller can see which property the filter expression used.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the name of this class in a document friendly name
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String

        ' Uses the runtime type, so an instance of a derived class reports the derived class name
        ' rather than vw_SalesBoardOrderData.
        Return Me.GetType.Name

    End Function

    ''' <summary>
    ''' Returns the name of the database view
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            ' Gives the same value for every instance, read from TABLE_NAME; it does not depend on
            ' the stored system arguments or transaction.
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Read Methods"

    ''' <summary>
    ''' Reads the rows of the view that match the filter arguments into a DataTable
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Filled by Data.ExecuteDataTable inside the Using block and returned only after the
        ' command has been disposed.
        Dim returnValue As DataTable
        Dim whereClause As String
        ' groupBy and orderBy stay empty and are handed to Data.CreateCommand as empty strings.
        ' Nothing in this method supplies grouping or ordering text of its own.
        Dim groupBy As String = String.Empty
        Dim orderBy As String = String.Empty

        Dim sqlAsString As String =
           "SELECT " _
         & " dbo.vw_SalesBoardOrderData.DespatchDate" _
         & ", dbo.vw_SalesBoardOrderData.SortField" _
         & ", dbo.vw_SalesBoardOrderData.Status" _
         & ", dbo.vw_SalesBoardOrderData.Customer" _
         & ", dbo.vw_SalesBoardOrderData.[Order]" _
         & ", dbo.vw_SalesBoardOrderData.Units" _
         & ", dbo.vw_SalesBoardOrderData.GradeCode" _
         & ", dbo.vw_SalesBoardOrderData.GradeDescription" _
         & ", dbo.vw_SalesBoardOrderData.HandlingUnitCode" _
         & ", dbo.vw_SalesBoardOrderData.HandlingUnitDescription" _
         & ", dbo.vw_SalesBoardOrderData.PackTypeCode" _
         & ", dbo.vw_SalesBoardOrderData.PackTypeDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProductSizeCode" _
         & ", dbo.vw_SalesBoardOrderData.ProductSizeDescription" _
         & ", dbo.vw_SalesBoardOrderData.BrandCode" _
         & ", dbo.vw_SalesBoardOrderData.BrandDescription" _
         & ", dbo.vw_SalesBoardOrderData.ItemBrandCode" _
         & ", dbo.vw_SalesBoardOrderData.ItemBrandDescription" _
         & ", dbo.vw_SalesBoardOrderData.VarietyCode" _
         & ", dbo.vw_SalesBoardOrderData.VarietyDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProductCode" _
         & ", dbo.vw_SalesBoardOrderData.ProductDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProductColourCode" _
         & ", dbo.vw_SalesBoardOrderData.ProductColourDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProduceCode" _
         & ", dbo.vw_SalesBoardOrderData.ProduceDescription" _
         & ", dbo.vw_SalesBoardOrderData.FacilityId" _
         & ", dbo.vw_SalesBoardOrderData.FacilityCode" _
         & ", dbo.vw_SalesBoardOrderData.FacilityDescription" _
         & ", dbo.vw_SalesBoardOrderData.CustomerID" _
         & ", dbo.vw_SalesBoardOrderData.CustomerGroupID" _
         & ", dbo.vw_SalesBoardOrderData.OrderStatusID" _
         & ", dbo.vw_SalesBoardOrderData.InwardsProduct" _
         & ", dbo.vw_SalesBoardOrderData.LabelTypeDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProductGroupCode" _
         & ", dbo.vw_SalesBoardOrderData.ProductGroupDescription" _
         & ", dbo.vw_SalesBoardOrderData.VarietyId" _
         & ", dbo.vw_SalesBoardOrderData.BrandID" _
         & ", dbo.vw_SalesBoardOrderData.HandlingUnitId" _
         & ", dbo.vw_SalesBoardOrderData.PackTypeId" _
         & ", dbo.vw_SalesBoardOrderData.GradeId" _
         & ", dbo.vw_SalesBoardOrderData.ProduceId" _
         & ", dbo.vw_SalesBoardOrderData.ProductColourId" _
         & ", dbo.vw_SalesBoardOrderData.LabelTypeID" _
         & ", dbo.vw_SalesBoardOrderData.ProductGroupID" _
         & ", dbo.vw_SalesBoardOrderData.ProductSizeId" _
         & " FROM dbo.vw_SalesBoardOrderData"

        ' Builds the where clause text from the filter arguments. It is passed to
        ' Data.CreateCommand separately from the SELECT text, not concatenated onto it here.
        whereClause = Data.CreateWhereFromArrayList(filterArgs)

        ' Final query: the 46 view columns, each prefixed with the view name and in
        ' ListAsDataTableColumnIndex order. These are followed by four constant 'N/A' columns
        ' aliased as PalletIndicatorTypeCode, PalletIndicatorTypeDescription, PalletIndicatorCode
        ' and PalletIndicatorDescription. Every returned row therefore carries 50 columns, with
        ' the text N/A at positions 46 to 49 whatever the filter. Order is bracketed as [Order] in
        ' this text.
        sqlAsString =
           "SELECT " _
         & " dbo.vw_SalesBoardOrderData.DespatchDate" _
         & ", dbo.vw_SalesBoardOrderData.SortField" _
         & ", dbo.vw_SalesBoardOrderData.Status" _
         & ", dbo.vw_SalesBoardOrderData.Customer" _
         & ", dbo.vw_SalesBoardOrderData.[Order]" _
         & ", dbo.vw_SalesBoardOrderData.Units" _
         & ", dbo.vw_SalesBoardOrderData.GradeCode" _
         & ", dbo.vw_SalesBoardOrderData.GradeDescription" _
         & ", dbo.vw_SalesBoardOrderData.HandlingUnitCode" _
         & ", dbo.vw_SalesBoardOrderData.HandlingUnitDescription" _
         & ", dbo.vw_SalesBoardOrderData.PackTypeCode" _
         & ", dbo.vw_SalesBoardOrderData.PackTypeDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProductSizeCode" _
         & ", dbo.vw_SalesBoardOrderData.ProductSizeDescription" _
         & ", dbo.vw_SalesBoardOrderData.BrandCode" _
         & ", dbo.vw_SalesBoardOrderData.BrandDescription" _
         & ", dbo.vw_SalesBoardOrderData.ItemBrandCode" _
         & ", dbo.vw_SalesBoardOrderData.ItemBrandDescription" _
         & ", dbo.vw_SalesBoardOrderData.VarietyCode" _
         & ", dbo.vw_SalesBoardOrderData.VarietyDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProductCode" _
         & ", dbo.vw_SalesBoardOrderData.ProductDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProductColourCode" _
         & ", dbo.vw_SalesBoardOrderData.ProductColourDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProduceCode" _
         & ", dbo.vw_SalesBoardOrderData.ProduceDescription" _
         & ", dbo.vw_SalesBoardOrderData.FacilityId" _
         & ", dbo.vw_SalesBoardOrderData.FacilityCode" _
         & ", dbo.vw_SalesBoardOrderData.FacilityDescription" _
         & ", dbo.vw_SalesBoardOrderData.CustomerID" _
         & ", dbo.vw_SalesBoardOrderData.CustomerGroupID" _
         & ", dbo.vw_SalesBoardOrderData.OrderStatusID" _
         & ", dbo.vw_SalesBoardOrderData.InwardsProduct" _
         & ", dbo.vw_SalesBoardOrderData.LabelTypeDescription" _
         & ", dbo.vw_SalesBoardOrderData.ProductGroupCode" _
         & ", dbo.vw_SalesBoardOrderData.ProductGroupDescription" _
         & ", dbo.vw_SalesBoardOrderData.VarietyId" _
         & ", dbo.vw_SalesBoardOrderData.BrandID" _
         & ", dbo.vw_SalesBoardOrderData.HandlingUnitId" _
         & ", dbo.vw_SalesBoardOrderData.PackTypeId" _
         & ", dbo.vw_SalesBoardOrderData.GradeId" _
         & ", dbo.vw_SalesBoardOrderData.ProduceId" _
         & ", dbo.vw_SalesBoardOrderData.ProductColourId" _
         & ", dbo.vw_SalesBoardOrderData.LabelTypeID" _
         & ", dbo.vw_SalesBoardOrderData.ProductGroupID" _
         & ", dbo.vw_SalesBoardOrderData.ProductSizeId" _
         & ", 'N/A' AS PalletIndicatorTypeCode" _
         & ", 'N/A' AS PalletIndicatorTypeDescription" _
         & ", 'N/A' AS PalletIndicatorCode" _
         & ", 'N/A' AS PalletIndicatorDescription" _
         & " FROM dbo.vw_SalesBoardOrderData"

        Try
            ' Data.CreateCommand receives the stored system arguments and transaction, the SELECT
            ' text, the where clause and the empty grouping and ordering strings. The Using block
            ' disposes the command once the table has been read, and also when building or reading
            ' throws.
            Using com As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlAsString, whereClause, groupBy, orderBy)

                ' Runs the command with the same system arguments and transaction used to create
                ' it, and takes the loaded rows as the method's result.
                returnValue = Data.ExecuteDataTable(mSysArgs, mdbTransaction, com)

            End Using

            ' Reached only when the Using block finished without an exception, so returnValue has
            ' always been assigned by this point.
            Return returnValue

        Catch ex As Exception
            ' Any failure while building or running the command is rethrown as a plain Exception
            ' carrying only the message. Callers therefore cannot catch the original exception
            ' type, and neither the original stack trace nor an inner exception is attached.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#Region "Constructor & Destructors"

    ''' <summary>
    ''' Constructor For vw_SalesBoardOrderData Class
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Both values are stored exactly as given and used by every later ListAsDataTable call on
        ' this instance. The constructor checks neither value and opens nothing itself.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

End Class
