' Holds the column names of the database view vw_ProductDetails and runs filtered selects against
' it, returning rows as DataTables. A caller fills the nested FilterArguments class, whose
' properties record column filters keyed by the view name and the FieldNames constants, then
' passes it to ListAsDataTable or FetchListForProductMappings on an instance built with system
' arguments and a transaction. Each query turns the filters into a WHERE clause with the Torvovia
' data helpers, builds a command from a fixed select, fills a DataTable and disposes the command.
' FieldNames, ListAsDataTableColumnIndex, OpenRecordSelect, the ListAsDataTable select and
' GetPropertysFieldName must agree on the spelling of every column and, where they list columns,
' on their order. A column change therefore has to be made in all of them at once.
Imports DorleZa.Models
Imports DorleZa

''' <summary>
''' DataContract marks the class for the data-contract serializer, which writes only members that
''' carry a DataMember attribute.
''' </summary>
<Runtime.Serialization.DataContractAttribute()> _
Public Class vw_ProductDetails
    ''' <summary>
    ''' System arguments from the constructor. Both queries pass them unchanged as the first
    ''' argument to CreateCommand and ExecuteDataTable, so every query made through one instance
    ''' uses the same arguments.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction from the constructor, handed to the same two helpers alongside mSysArgs. It is
    ''' set once and never replaced, so every query through this instance uses the transaction it
    ''' was built with.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' Constants for the Database Table Name
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ProductDetails"
''' <summary>
''' Property names within the object definitions
''' </summary>
''' <remarks></remarks>
Public Class FieldNames
    ''' <summary>
    ''' Each value is the column name exactly as the view and the selects spell it. FilterArguments
    ''' passes these values to SetFilter and GetFilterValue, and GetPropertysFieldName must return
    ''' the same strings.
    ''' </summary>
    Public Const ProductId As String = "ProductId"
    Public Const ProductCode As String = "ProductCode"
    Public Const ProductDescription As String = "ProductDescription"
    Public Const FruitPerPack As String = "FruitPerPack"
    Public Const Weight As String = "Weight"
    Public Const InwardsProduct As String = "InwardsProduct"
    Public Const ExternalProductCode As String = "ExternalProductCode"
    Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
    Public Const LabelProductText As String = "LabelProductText"
    Public Const CustomLabelText As String = "CustomLabelText"
    Public Const ExportLabelCode As String = "ExportLabelCode"
    Public Const OrderProduct As String = "OrderProduct"
    ''' <summary>
    ''' Turnover commision Export percentage
    ''' </summary>
    Public Const Tce As String = "TCE"
    Public Const ProduceId As String = "ProduceId"
    Public Const ProduceCode As String = "ProduceCode"
    Public Const ProduceDescription As String = "ProduceDescription"
    Public Const VarietyId As String = "VarietyId"
    Public Const VarietyCode As String = "VarietyCode"
    Public Const VarietyDescription As String = "VarietyDescription"
    Public Const GradeId As String = "GradeId"
    Public Const GradeCode As String = "GradeCode"
    Public Const GradeDescription As String = "GradeDescription"
    Public Const IsWaste As String = "IsWaste"
    Public Const HandlingUnitId As String = "HandlingUnitId"
    Public Const HandlingUnitCode As String = "HandlingUnitCode"
    Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
    Public Const ProductSizeId As String = "ProductSizeId"
    Public Const ProductSizeCode As String = "ProductSizeCode"
    Public Const ProductSizeDescription As String = "ProductSizeDescription"
    ''' <summary>
    ''' The value is "BrandID", not "BrandId". Values follow the view's column names, while constant
    ''' and property names use Id. OrderSizeId, ProductGroupId, OrderUnitTypeId, Tce, AlratraCode and
    ''' GradeAlratraCode differ in the same way. Filters and GetPropertysFieldName use the value, so
    ''' keep it spelt as the view spells it.
    ''' </summary>
    Public Const BrandId As String = "BrandID"
    Public Const BrandCode As String = "BrandCode"
    Public Const BrandDescription As String = "BrandDescription"
    Public Const OrderSizeId As String = "OrderSizeID"
    Public Const OrderSizeCode As String = "OrderSizeCode"
    Public Const ProductGroupId As String = "ProductGroupID"
    Public Const ProductGroupCode As String = "ProductGroupCode"
    Public Const ProductGroupDescription As String = "ProductGroupDescription"
    Public Const ProductColourId As String = "ProductColourId"
    Public Const ProductColourCode As String = "ProductColourCode"
    Public Const ProductColourDescription As String = "ProductColourDescription"
    Public Const PickingMethodId As String = "PickingMethodId"
    Public Const PickingMethodCode As String = "PickingMethodCode"
    Public Const PickingMethodDescription As String = "PickingMethodDescription"
    Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
    Public Const PackTypeId As String = "PackTypeId"
    Public Const PackTypeCode As String = "PackTypeCode"
    Public Const PackTypeDescription As String = "PackTypeDescription"
    Public Const GrowingMethodId As String = "GrowingMethodId"
    Public Const GrowingMethodCode As String = "GrowingMethodCode"
    Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
    ''' <summary>
    ''' List of Tags against this product.  IDs are comma separated
    ''' </summary>
    Public Const Tag As String = "Tag"
    Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
    ''' <summary>
    ''' Code used for Fresh Supply Chain communication
    ''' </summary>
    Public Const AlratraCode As String = "ALRATRACode"
    ''' <summary>
    ''' Code used for Fresh Supply Chain communication
    ''' </summary>
    Public Const GradeAlratraCode As String = "GradeALRATRACode"
    ''' <summary>
    ''' Standard select to place action a dataset
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  ProductId, ProductCode, ProductDescription, FruitPerPack, Weight, InwardsProduct, ExternalProductCode, ExternalProductBarCode, LabelProductText, CustomLabelText, ExportLabelCode, OrderProduct, TCE, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, IsWaste, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, BrandID, BrandCode, BrandDescription, OrderSizeID, OrderSizeCode, ProductGroupID, ProductGroupCode, ProductGroupDescription, ProductColourId, ProductColourCode, ProductColourDescription, PickingMethodId, PickingMethodCode, PickingMethodDescription, CountUnitsAtPalletLevel, PackTypeId, PackTypeCode, PackTypeDescription, GrowingMethodId, GrowingMethodCode, GrowingMethodDescription, Tag, OrderUnitTypeID, ALRATRACode, GradeALRATRACode FROM dbo.vw_ProductDetails"

    ''' <summary>
    ''' Creates a new 54-element array on every call, in the order of OpenRecordSelect and
    ''' ListAsDataTableColumnIndex, so a caller may alter its copy freely. For example ToArray()(29)
    ''' is "BrandID". A name added to FieldNames but not to this list is missing from the array.
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return {ProductId, ProductCode, ProductDescription, FruitPerPack, Weight, InwardsProduct, ExternalProductCode, ExternalProductBarCode, LabelProductText, CustomLabelText, ExportLabelCode, OrderProduct, Tce, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, IsWaste, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, BrandId, BrandCode, BrandDescription, OrderSizeId, OrderSizeCode, ProductGroupId, ProductGroupCode, ProductGroupDescription, ProductColourId, ProductColourCode, ProductColourDescription, PickingMethodId, PickingMethodCode, PickingMethodDescription, CountUnitsAtPalletLevel, PackTypeId, PackTypeCode, PackTypeDescription, GrowingMethodId, GrowingMethodCode, GrowingMethodDescription, Tag, OrderUnitTypeId, AlratraCode, GradeAlratraCode}
    End Function
End Class
'''<summary>
''' Column numbers when using the List As DataTable option
''' </summary>
''' <remarks></remarks>
Public Enum ListAsDataTableColumnIndex
    ''' <summary>
    ''' Members have no explicit values, so they number from 0 in the order listed: ProductId = 0,
    ''' Weight = 4, Tce = 12, IsWaste = 22, GradeAlratraCode = 53, giving 54 columns in all. These
    ''' positions match the column order of the SELECT in ListAsDataTable. FieldNames.ToArray and
    ''' OpenRecordSelect use the same order. Inserting or moving a column in one place without the
    ''' others shifts every index after it. The indexes do not fit FetchListForProductMappings,
    ''' whose columns differ in set and order: there index 1 is BrandId, not ProductCode.
    ''' </summary>
    ProductId
    ''' <summary>
    ''' Index 1 in ListAsDataTable. In FetchListForProductMappings the product code appears at index
    ''' 10 instead, under the alias Product.
    ''' </summary>
    ProductCode
    ProductDescription
    FruitPerPack
    Weight
    InwardsProduct
    ExternalProductCode
    ExternalProductBarCode
    LabelProductText
    CustomLabelText
    ExportLabelCode
    OrderProduct
    ''' <summary>
    ''' In FetchListForProductMappings the same value, TCE, sits at index 16, with Weight at 17 and
    ''' FruitPerPack at 18, the last three columns of that select.
    ''' </summary>
    Tce
    ''' <summary>
    ''' Index 13 starts the produce group of three columns: ProduceId, ProduceCode and
    ''' ProduceDescription at 13, 14 and 15.
    ''' </summary>
    ProduceId
    ProduceCode
    ProduceDescription
    VarietyId
    VarietyCode
    VarietyDescription
    ''' <summary>
    ''' Index 19. The same key is at index 2 in FetchListForProductMappings, after ProductId and
    ''' BrandId.
    ''' </summary>
    GradeId
    GradeCode
    GradeDescription
    IsWaste
    HandlingUnitId
    HandlingUnitCode
    HandlingUnitDescription
    ProductSizeId
    ProductSizeCode
    ProductSizeDescription
    ''' <summary>
    ''' Index 29, which in the ListAsDataTable select is dbo.vw_ProductDetails.BrandID. The enum
    ''' member keeps the Id spelling of the property, while the column uses ID.
    ''' </summary>
    BrandId
    BrandCode
    BrandDescription
    OrderSizeId
    OrderSizeCode
    ''' <summary>
    ''' Index 34 holds ProductGroupID. OrderSizeId and OrderSizeCode sit at 32 and 33 just before
    ''' it.
    ''' </summary>
    ProductGroupId
    ProductGroupCode
    ProductGroupDescription
    ProductColourId
    ProductColourCode
    ProductColourDescription
    PickingMethodId
    PickingMethodCode
    PickingMethodDescription
    ''' <summary>
    ''' Index 43. CountUnitsAtPalletLevel is a single Boolean column with no code or description
    ''' pair, so the three-column groups after it begin at 44 with PackTypeId.
    ''' </summary>
    CountUnitsAtPalletLevel
    PackTypeId
    PackTypeCode
    PackTypeDescription
    GrowingMethodId
    GrowingMethodCode
    GrowingMethodDescription
    ''' <summary>
    ''' Index 50 holds the Tag text, one string of comma-separated IDs rather than one column per
    ''' tag.
    ''' </summary>
    Tag
    OrderUnitTypeId
    ''' <summary>
    ''' Index 52. This and the next member are the last two columns of the select, so adding a
    ''' column at the end of all the lists leaves every existing index unchanged.
    ''' </summary>
    AlratraCode
    GradeAlratraCode
End Enum
''' <summary>
''' Returns the database column name for a property of this object
''' </summary>
''' <param name="m">The property member</param>
''' <returns>The column name</returns>
''' <remarks></remarks>
Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    ' fieldName has no initial value. Every path either assigns it in a Case or throws in Case
    ' Else, so the Return never sees it unset.
    Dim fieldName As String
    ' Only the member's name is read, so any MemberInfo with a matching name is accepted, whatever
    ' type declares it. A Nothing argument fails here with a NullReferenceException.
    Dim propertyName As String = m.Name
    ' Most property names map to themselves. The exceptions differ only in casing and must agree
    ' with FieldNames: Tce to TCE, BrandId to BrandID, OrderSizeId to OrderSizeID, ProductGroupId
    ' to ProductGroupID, OrderUnitTypeId to OrderUnitTypeID, AlratraCode to ALRATRACode, GradeAlratraCode to
    ' GradeALRATRACode. A new view column needs a Case here as well as a FieldNames constant, or any
    ' filter expression that uses it throws.
    Select Case propertyName
        ' Each Case returns the column name for one property. Most pairs are identical strings, so
        ' the table acts as a list of allowed names as much as a mapping.
        Case "ProductId"
            fieldName = "ProductId"
        Case "ProductCode"
            fieldName = "ProductCode"
        Case "ProductDescription"
            fieldName = "ProductDescription"
        Case "FruitPerPack"
            fieldName = "FruitPerPack"
        Case "Weight"
            fieldName = "Weight"
        Case "InwardsProduct"
            fieldName = "InwardsProduct"
        Case "ExternalProductCode"
            fieldName = "ExternalProductCode"
        Case "ExternalProductBarCode"
            fieldName = "ExternalProductBarCode"
        Case "LabelProductText"
            fieldName = "LabelProductText"
        Case "CustomLabelText"
            fieldName = "CustomLabelText"
        Case "ExportLabelCode"
            fieldName = "ExportLabelCode"
        Case "OrderProduct"
            fieldName = "OrderProduct"
        Case "Tce"
            fieldName = "TCE"
        Case "ProduceId"
            fieldName = "ProduceId"
        Case "ProduceCode"
            fieldName = "ProduceCode"
        Case "ProduceDescription"
            fieldName = "ProduceDescription"
        Case "VarietyId"
            fieldName = "VarietyId"
        Case "VarietyCode"
            fieldName = "VarietyCode"
        Case "VarietyDescription"
            fieldName = "VarietyDescription"
        Case "GradeId"
            fieldName = "GradeId"
        Case "GradeCode"
            fieldName = "GradeCode"
        Case "GradeDescription"
            fieldName = "GradeDescription"
        Case "IsWaste"
            fieldName = "IsWaste"
        Case "HandlingUnitId"
            fieldName = "HandlingUnitId"
        Case "HandlingUnitCode"
            fieldName = "HandlingUnitCode"
        Case "HandlingUnitDescription"
            fieldName = "HandlingUnitDescription"
        Case "ProductSizeId"
            fieldName = "ProductSizeId"
        Case "ProductSizeCode"
            fieldName = "ProductSizeCode"
        Case "ProductSizeDescription"
            fieldName = "ProductSizeDescription"
        Case "BrandId"
            fieldName = "BrandID"
        Case "BrandCode"
            fieldName = "BrandCode"
        Case "BrandDescription"
            fieldName = "BrandDescription"
        Case "OrderSizeId"
            fieldName = "OrderSizeID"
        Case "OrderSizeCode"
            fieldName = "OrderSizeCode"
        Case "ProductGroupId"
            fieldName = "ProductGroupID"
        Case "ProductGroupCode"
            fieldName = "ProductGroupCode"
        Case "ProductGroupDescription"
            fieldName = "ProductGroupDescription"
        Case "ProductColourId"
            fieldName = "ProductColourId"
        Case "ProductColourCode"
            fieldName = "ProductColourCode"
        Case "ProductColourDescription"
            fieldName = "ProductColourDescription"
        Case "PickingMethodId"
            fieldName = "PickingMethodId"
        Case "PickingMethodCode"
            fieldName = "PickingMethodCode"
        Case "PickingMethodDescription"
            fieldName = "PickingMethodDescription"
        Case "CountUnitsAtPalletLevel"
            fieldName = "CountUnitsAtPalletLevel"
        Case "PackTypeId"
            fieldName = "PackTypeId"
        Case "PackTypeCode"
            fieldName = "PackTypeCode"
        Case "PackTypeDescription"
            fieldName = "PackTypeDescription"
        Case "GrowingMethodId"
            fieldName = "GrowingMethodId"
        Case "GrowingMethodCode"
            fieldName = "GrowingMethodCode"
        Case "GrowingMethodDescription"
            fieldName = "GrowingMethodDescription"
        Case "Tag"
            fieldName = "Tag"
        Case "OrderUnitTypeId"
            fieldName = "OrderUnitTypeID"
        Case "AlratraCode"
            fieldName = "ALRATRACode"
        Case "GradeAlratraCode"
            fieldName = "GradeALRATRACode"
        ' Any other name lands here, including the list filters such as ProductIds or BrandIds and
        ' the TableName property. For example a member named ProductIds throws
        ' NotSupportedException with a message naming 'ProductIds'.
        Case Else
            Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
    End Select
    Return fieldName
End Function
''' <summary>
''' Returns the runtime type's name: "vw_ProductDetails" for this class, and its own name for a
''' derived class. It does not read TABLE_NAME, even though the two strings are equal here.
''' </summary>
Public Overloads Overrides Function ToString As String
    Return Me.GetType.Name    
End Function
''' <summary>
''' Instance access to the TABLE_NAME constant, for code that holds an object rather than the type.
''' The value is the same for every instance.
''' </summary>
Public ReadOnly Property TableName As String
    Get
        Return TABLE_NAME
    End Get
End Property
''' <summary>
''' List the  rows for the table on or after the filter criteria as a DataTable
''' </summary>
''' <param name="filterArgs">The Filter criteria</param>
''' <returns>A DataTable instance</returns>
''' <remarks></remarks>
Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim returnTable As DataTable
    ' groupBy and orderBy stay empty, so the command carries no GROUP BY or ORDER BY. As usual in
    ' SQL, the row order is then not defined.
    Dim groupBy As String = String.Empty
    Dim orderBy As String = String.Empty
    ' The same 54 columns in the same order as OpenRecordSelect, each qualified with the view
    ' name. ListAsDataTableColumnIndex depends on this order, so column 29 of the result is
    ' BrandID.
    Dim sqlSelect As String = "SELECT  dbo.vw_ProductDetails.ProductId, dbo.vw_ProductDetails.ProductCode, dbo.vw_ProductDetails.ProductDescription, dbo.vw_ProductDetails.FruitPerPack, dbo.vw_ProductDetails.Weight, dbo.vw_ProductDetails.InwardsProduct, dbo.vw_ProductDetails.ExternalProductCode, dbo.vw_ProductDetails.ExternalProductBarCode, dbo.vw_ProductDetails.LabelProductText, dbo.vw_ProductDetails.CustomLabelText, dbo.vw_ProductDetails.ExportLabelCode, dbo.vw_ProductDetails.OrderProduct, dbo.vw_ProductDetails.TCE, dbo.vw_ProductDetails.ProduceId, dbo.vw_ProductDetails.ProduceCode, dbo.vw_ProductDetails.ProduceDescription, dbo.vw_ProductDetails.VarietyId, dbo.vw_ProductDetails.VarietyCode, dbo.vw_ProductDetails.VarietyDescription, dbo.vw_ProductDetails.GradeId, dbo.vw_ProductDetails.GradeCode, dbo.vw_ProductDetails.GradeDescription, dbo.vw_ProductDetails.IsWaste, dbo.vw_ProductDetails.HandlingUnitId, dbo.vw_ProductDetails.HandlingUnitCode, dbo.vw_ProductDetails.HandlingUnitDescription, dbo.vw_ProductDetails.ProductSizeId, dbo.vw_ProductDetails.ProductSizeCode, dbo.vw_ProductDetails.ProductSizeDescription, dbo.vw_ProductDetails.BrandID, dbo.vw_ProductDetails.BrandCode, dbo.vw_ProductDetails.BrandDescription, dbo.vw_ProductDetails.OrderSizeID, dbo.vw_ProductDetails.OrderSizeCode, dbo.vw_ProductDetails.ProductGroupID, dbo.vw_ProductDetails.ProductGroupCode, dbo.vw_ProductDetails.ProductGroupDescription, dbo.vw_ProductDetails.ProductColourId, dbo.vw_ProductDetails.ProductColourCode, dbo.vw_ProductDetails.ProductColourDescription, dbo.vw_ProductDetails.PickingMethodId, dbo.vw_ProductDetails.PickingMethodCode, dbo.vw_ProductDetails.PickingMethodDescription, dbo.vw_ProductDetails.CountUnitsAtPalletLevel, dbo.vw_ProductDetails.PackTypeId, dbo.vw_ProductDetails.PackTypeCode, dbo.vw_ProductDetails.PackTypeDescription, dbo.vw_ProductDetails.GrowingMethodId, dbo.vw_ProductDetails.GrowingMethodCode, dbo.vw_ProductDetails.GrowingMethodDescription, dbo.vw_ProductDetails.Tag, dbo.vw_ProductDetails.OrderUnitTypeID, dbo.vw_ProductDetails.ALRATRACode, dbo.vw_ProductDetails.GradeALRATRACode FROM dbo.vw_ProductDetails"
    ' Built before the Try, so an exception raised while turning filterArgs into a WHERE clause
    ' reaches the caller unchanged instead of passing through the Catch below.
    Dim whereQuery As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Try
        ' The select, the WHERE text and the empty grouping and ordering all go to CreateCommand,
        ' together with the instance's system arguments and transaction. The Using block disposes
        ' the command as soon as ExecuteDataTable returns. The DataTable is an in-memory object
        ' and is returned after that.
        Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, whereQuery, groupBy, orderBy)
            returnTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
        End Using
        ' Assigning to the function name sets the return value. When anything inside the Try
        ' throws, this line is skipped and the Catch throws, so an error never produces a returned
        ' table.
        ListAsDataTable = returnTable
    Catch ex As Exception
        ' The caller receives a plain System.Exception carrying only the message text. The
        ' original exception's type, inner exception and stack trace are not kept, so callers can
        ' catch only Exception here.
        Throw New Exception(ex.Message)
    End Try
End Function

''' <summary>
''' Class constructor - initialises the instance
''' </summary>
''' <param name="sysArgs">System args including login credentials</param>
''' <param name="transaction">Pass a valid Database Transaction if updating as part of a transaction</param>
''' <remarks></remarks>
Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Common.DbTransaction)
    ' Both values are stored as given, without any check. They are read only when one of the two
    ' query methods runs.
    mSysArgs = sysArgs
    mdbTransaction = transaction
End Sub

#Region "Extra Details Queries"

    ''' <summary>
    ''' List the  rows for the table on or after the filter criteria as a DataTable with explicit column names for use in the Product Mappings dialogs
    ''' </summary>
    ''' <param name="filterArgs">The Filter criteria</param>
    ''' <returns>A DataTable instance</returns>
    ''' <remarks></remarks>
    Public Function FetchListForProductMappings(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Works like ListAsDataTable, with the same WHERE building, command, fill and rethrow. It
        ' differs only in the select text below.
        Dim returnTable As DataTable
        ' No grouping or ordering here either, so rows come back in whatever order the database
        ' chooses.
        Dim groupBy As String = String.Empty
        Dim orderBy As String = String.Empty

        ' Builds 19 columns. The nine key columns come first (ProductId, BrandId, GradeId,
        ' GrowingMethodId, HandlingUnitId, ProductSizeId, VarietyId, ProduceId, ProductGroupId),
        ' then Select, then six display columns under bracketed aliases, then TCE, Weight and
        ' FruitPerPack. CAST(0 AS Bit) gives every row a Select value of 0, which ADO.NET reads as
        ' Boolean False. The aliases name the result columns Product, Description and so on, not
        ' the FieldNames values. Brackets are needed because Pack Type holds a space and Select is
        ' a SQL keyword.
        Dim sqlSelect As String = "SELECT  " & _
                                  "dbo.vw_ProductDetails.ProductId, " & _
                                  "dbo.vw_ProductDetails.BrandId, " & _
                                  "dbo.vw_ProductDetails.GradeId, " & _
                                  "dbo.vw_ProductDetails.GrowingMethodId, " & _
                                  "dbo.vw_ProductDetails.HandlingUnitId, " & _
                                  "dbo.vw_ProductDetails.ProductSizeId, " & _
                                  "dbo.vw_ProductDetails.VarietyId, " & _
                                  "dbo.vw_ProductDetails.ProduceId, " & _
                                  "dbo.vw_ProductDetails.ProductGroupId, " & _
                                  "CAST(0 AS Bit) AS [Select], " & _
                                  "dbo.vw_ProductDetails.ProductCode AS [Product], " & _
                                  "dbo.vw_ProductDetails.ProductDescription AS [Description], " & _
                                  "dbo.vw_ProductDetails.VarietyCode AS [Variety], " & _
                                  "dbo.vw_ProductDetails.GradeCode AS [Grade], " & _
                                  "dbo.vw_ProductDetails.PackTypeCode AS [Pack Type], " & _
                                  "dbo.vw_ProductDetails.ProductSizeCode AS [Size], " & _
                                  "dbo.vw_ProductDetails.TCE, " & _
                                  "dbo.vw_ProductDetails.Weight, " & _
                                  "dbo.vw_ProductDetails.FruitPerPack " & _
                                  "FROM dbo.vw_ProductDetails"
        ' SQL lets a WHERE condition name view columns that the select does not return, such as
        ' BrandCode. Filters therefore need not match this shorter column list.
        Dim whereQuery As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, whereQuery, groupBy, orderBy)
                ' ExecuteDataTable runs under the same system arguments and transaction that
                ' CreateCommand was given.
                returnTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            FetchListForProductMappings = returnTable
        Catch ex As Exception
            ' Failures from building the command or filling the table are rewrapped as in
            ' ListAsDataTable, so callers see only the message text.
            Throw New Exception(ex.Message)
        End Try
        
    End Function

#End Region

''' <summary>
''' Filter criteria for the view
''' </summary>
''' <remarks></remarks>
Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' Scalar filters all follow this shape. The setter records a filter on the view name and a
    ''' FieldNames column, with a fixed DbType and the caller's operator, which defaults to "=". The
    ''' getter ignores arithOperator and reads the stored value back through GetFilterValue with a
    ''' typed fallback. Example: ProductId("&gt;") = 100 passes TABLE_NAME, "ProductId",
    ''' DbType.Int32, 100 and "&gt;" to SetFilter.
    ''' </summary>
    Public Property ProductId(Optional arithOperator As String = "=") As Integer
        Get
            ' The last argument, 0, is the typed fallback handed to GetFilterValue. Reading
            ' ProductId(">") gives the same result as ProductId, because the operator is not used
            ' here.
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' List filters are write-only and target the same column as the matching scalar property, here
    ''' ProductId. They pass the whole list with DbType.Int32 and the operator, and the two extra
    ''' arguments are both the property's own name. Example: ProductIds = New List(Of Integer) From
    ''' {3, 7} passes that two-item list, "=" and "ProductIds" twice.
    ''' </summary>
    Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
        End Set
    End Property
    ''' <summary>
    ''' String filters use DbType.String, and their getters fall back to an empty string. Example:
    ''' ProductCode("&lt;&gt;") = "A1" passes "ProductCode", DbType.String, "A1" and "&lt;&gt;".
    ''' </summary>
    Public Property ProductCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' FetchListForProductMappings selects ProductDescription under the alias Description, but this
    ''' filter still names the view column ProductDescription.
    ''' </summary>
    Public Property ProductDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' FruitPerPack is an Int32 filter like the keys, but it has no list counterpart among these
    ''' properties.
    ''' </summary>
    Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.FruitPerPack, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Decimal filters pass DbType.Decimal and use the Decimal literal 0D as the fallback, so the
    ''' generic call receives a Decimal. Example: Weight("&gt;=") = 2.5D passes "Weight", 2.5 and
    ''' "&gt;=".
    ''' </summary>
    Public Property Weight(Optional arithOperator As String = "=") As Decimal
        Get
            Return Me.GetFilterValue(Of Decimal)(vw_ProductDetails.TABLE_NAME, FieldNames.Weight, 0D)
        End Get
        Set(value As Decimal)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Boolean filters pass DbType.Boolean. Example: InwardsProduct = True, with the operator left
    ''' out, passes True and "=" for the InwardsProduct column.
    ''' </summary>
    Public Property InwardsProduct(Optional arithOperator As String = "=") As Boolean
        Get
            Return Me.GetFilterValue(Of Boolean)(vw_ProductDetails.TABLE_NAME, FieldNames.InwardsProduct, False)
        End Get
        Set(value As Boolean)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.InwardsProduct, DbType.Boolean, value, arithOperator)
        End Set
    End Property
    Public Property ExternalProductCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ExternalProductCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ExternalProductCode, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Passed as DbType.String like ExternalProductCode, so a bar code made of digits stays text:
    ''' "0123" keeps its leading zero.
    ''' </summary>
    Public Property ExternalProductBarCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ExternalProductBarCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ExternalProductBarCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property LabelProductText(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.LabelProductText, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.LabelProductText, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property CustomLabelText(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.CustomLabelText, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.CustomLabelText, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property ExportLabelCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ExportLabelCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ExportLabelCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property OrderProduct(Optional arithOperator As String = "=") As Boolean
        Get
            Return Me.GetFilterValue(Of Boolean)(vw_ProductDetails.TABLE_NAME, FieldNames.OrderProduct, False)
        End Get
        Set(value As Boolean)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.OrderProduct, DbType.Boolean, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Filters the TCE column, the spelling held in FieldNames.Tce, as a Decimal like Weight.
    ''' Example: Tce("&gt;") = 0D passes 0 with "&gt;".
    ''' </summary>
    Public Property Tce(Optional arithOperator As String = "=") As Decimal
        Get
            Return Me.GetFilterValue(Of Decimal)(vw_ProductDetails.TABLE_NAME, FieldNames.Tce, 0D)
        End Get
        Set(value As Decimal)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.Tce, DbType.Decimal, value, arithOperator)
        End Set
    End Property
    Public Property ProduceId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.ProduceId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Same list shape as ProductIds, applied to ProduceId, with "ProduceIds" as both name
    ''' arguments.
    ''' </summary>
    Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
        End Set
    End Property
    Public Property ProduceCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProduceCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProduceCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property ProduceDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProduceDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' VarietyId pairs with VarietyIds below, both on the VarietyId column.
    ''' FetchListForProductMappings returns VarietyCode only under the alias Variety.
    ''' </summary>
    Public Property VarietyId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.VarietyId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
        End Set
    End Property
    Public Property VarietyCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.VarietyCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.VarietyCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property VarietyDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.VarietyDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' GradeId is index 19 in ListAsDataTable and index 2 in FetchListForProductMappings. One
    ''' FilterArguments instance can be passed to either query.
    ''' </summary>
    Public Property GradeId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.GradeId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
        End Set
    End Property
    Public Property GradeCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.GradeCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property GradeDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.GradeDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' IsWaste = False still calls SetFilter, with False and "=". No member of this class removes a
    ''' filter.
    ''' </summary>
    Public Property IsWaste(Optional arithOperator As String = "=") As Boolean
        Get
            Return Me.GetFilterValue(Of Boolean)(vw_ProductDetails.TABLE_NAME, FieldNames.IsWaste, False)
        End Get
        Set(value As Boolean)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.IsWaste, DbType.Boolean, value, arithOperator)
        End Set
    End Property
    Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.HandlingUnitId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
        End Set
    End Property
    Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.HandlingUnitCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.HandlingUnitDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' ProductSizeId is a key column in both selects. ProductSizeCode is returned by
    ''' FetchListForProductMappings only as Size.
    ''' </summary>
    Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductSizeId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
        End Set
    End Property
    Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductSizeCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductSizeDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' The BrandId filter reaches the BrandID column through FieldNames.BrandId, so the Id spelling
    ''' of the property never enters the SQL.
    ''' </summary>
    Public Property BrandId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.BrandId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Writes a list filter on the BrandID column. BrandIds has no Case in GetPropertysFieldName,
    ''' so that method throws for this property name.
    ''' </summary>
    Public WriteOnly Property BrandIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
        End Set
    End Property
    Public Property BrandCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.BrandCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.BrandCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property BrandDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.BrandDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.BrandDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Like BrandId, OrderSizeId and ProductGroupId below send the ID spelling of their columns
    ''' from FieldNames.
    ''' </summary>
    Public Property OrderSizeId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.OrderSizeId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.OrderSizeId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property OrderSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            ' OrderSizeIds filters OrderSizeID, the same column as OrderSizeId, with the list
            ' passed whole.
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.OrderSizeId, DbType.Int32, value, arithOperator, "OrderSizeIds", "OrderSizeIds")
        End Set
    End Property
    Public Property OrderSizeCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.OrderSizeCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.OrderSizeCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductGroupId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property ProductGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
        End Set
    End Property
    Public Property ProductGroupCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductGroupCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductGroupCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property ProductGroupDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductGroupDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductGroupDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' The colour columns are selected only by ListAsDataTable, at indexes 37 to 39, yet they can
    ''' still be named in the WHERE of either query.
    ''' </summary>
    Public Property ProductColourId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductColourId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductColourId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property ProductColourIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductColourId, DbType.Int32, value, arithOperator, "ProductColourIds", "ProductColourIds")
        End Set
    End Property
    Public Property ProductColourCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductColourCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductColourCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property ProductColourDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.ProductColourDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.ProductColourDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' The picking-method columns sit at indexes 40 to 42 of ListAsDataTable and are absent from
    ''' the product-mappings select.
    ''' </summary>
    Public Property PickingMethodId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.PickingMethodId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.PickingMethodId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property PickingMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.PickingMethodId, DbType.Int32, value, arithOperator, "PickingMethodIds", "PickingMethodIds")
        End Set
    End Property
    Public Property PickingMethodCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.PickingMethodCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.PickingMethodCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property PickingMethodDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.PickingMethodDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.PickingMethodDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' CountUnitsAtPalletLevel is the last of the four Boolean filters and, like the others, falls
    ''' back to False when read.
    ''' </summary>
    Public Property CountUnitsAtPalletLevel(Optional arithOperator As String = "=") As Boolean
        Get
            Return Me.GetFilterValue(Of Boolean)(vw_ProductDetails.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, False)
        End Get
        Set(value As Boolean)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, DbType.Boolean, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' PackTypeId has a PackTypeIds list variant. PackTypeCode below appears in the
    ''' product-mappings select only under the alias Pack Type.
    ''' </summary>
    Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.PackTypeId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
        End Set
    End Property
    Public Property PackTypeCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.PackTypeCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.PackTypeCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.PackTypeDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.PackTypeDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' GrowingMethodId is also one of the nine key columns returned by FetchListForProductMappings,
    ''' at index 3.
    ''' </summary>
    Public Property GrowingMethodId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.GrowingMethodId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property GrowingMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
        End Set
    End Property
    ''' <summary>
    ''' GrowingMethodCode and GrowingMethodDescription sit at indexes 48 and 49 of ListAsDataTable.
    ''' </summary>
    Public Property GrowingMethodCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.GrowingMethodCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.GrowingMethodCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property GrowingMethodDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.GrowingMethodDescription, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.GrowingMethodDescription, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' The whole comma-separated text is passed as one DbType.String value. This property does not
    ''' split it into IDs.
    ''' </summary>
    Public Property Tag(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.Tag, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.Tag, DbType.String, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' Sends OrderUnitTypeID, the view's spelling, through FieldNames.OrderUnitTypeId.
    ''' </summary>
    Public Property OrderUnitTypeId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(vw_ProductDetails.TABLE_NAME, FieldNames.OrderUnitTypeId, 0)
        End Get
        Set(value As Integer)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' The last list filter. As with the others, both name arguments repeat the property name, here
    ''' "OrderUnitTypeIds".
    ''' </summary>
    Public WriteOnly Property OrderUnitTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(value As List(Of Integer))
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
        End Set
    End Property
    ''' <summary>
    ''' AlratraCode and GradeAlratraCode filter the ALRATRACode and GradeALRATRACode columns, whose capitals come
    ''' from FieldNames.
    ''' </summary>
    Public Property AlratraCode(Optional arithOperator As String = "=") As String
        Get
            ' Both ALRATRA code filters are plain strings with no list variants, and their getters
            ' fall back to an empty string.
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.AlratraCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.AlratraCode, DbType.String, value, arithOperator)
        End Set
    End Property
    Public Property GradeAlratraCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(vw_ProductDetails.TABLE_NAME, FieldNames.GradeAlratraCode, "")
        End Get
        Set(value As String)
            SetFilter(vw_ProductDetails.TABLE_NAME, FieldNames.GradeAlratraCode, DbType.String, value, arithOperator)
        End Set
    End Property
End Class
End Class
