''' <summary>
''' Reads rows of the database view dbo.vw_MasterPurchaseOrderCostCalculation into a DataTable,
''' narrowed by criteria that the caller collects in the nested FilterArguments class. A caller
''' builds an instance with system arguments and a transaction, fills a FilterArguments, and passes
''' it to ListAsDataTable. That method turns the filter into a WHERE clause and runs one SELECT
''' through the Torvovia.Core.Data helpers. The same 22 column names are written out in several
''' parallel places: the FieldNames constants and their ToArray order, the
''' ListAsDataTableColumnIndex enum, the GetPropertysFieldName mapping, both SELECT strings and the
''' filter properties. A column change has to be made in all of them.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class vw_MasterPurchaseOrderCostCalculation
#Region "Private Member Variables"
    ''' <summary>
    ''' Set only by the constructor and handed unchanged to both CreateCommand and ExecuteDataTable
    ''' in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Stored once in the constructor and passed to both data calls, so the query runs under
    ''' whatever transaction the caller supplied when building this object.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction
#End Region

#Region "Custom Hand Coded Methods"
#End Region

#Region "Properties"
    ''' <summary>
    ''' Used as the table key in every SetFilter and GetFilterValue call in FilterArguments, and in
    ''' the RadPropertyKey attribute. Renaming it changes the key under which filters are stored and
    ''' looked up.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_MasterPurchaseOrderCostCalculation"

    ''' <summary>
    ''' Instance accessor for the same constant, for callers that hold an object rather than the
    ''' type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns the runtime type name, so a derived class would report its own name. For this class
    ''' it gives "vw_MasterPurchaseOrderCostCalculation".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

#Region "Table Helper Functions"
    ''' <summary>
    ''' Maps a reflected member's name to the view column it filters on. Most names map to
    ''' themselves, but three differ only in case: Tce becomes TCE, ProductGroupId becomes
    ''' ProductGroupID, and BrandId becomes BrandID. A new column needs its own Case here, or it
    ''' falls through to the exception.
    ''' </summary>
    Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "CountOfPallets" : Return "CountOfPallets"
            Case "CountOfPacks" : Return "CountOfPacks"
            Case "GradeId" : Return "GradeId"
            Case "ProduceId" : Return "ProduceId"
            Case "HandlingUnitId" : Return "HandlingUnitId"
            Case "ProductId" : Return "ProductId"
            Case "FruitPerPack" : Return "FruitPerPack"
            ' Example of a case difference: the member name "Tce" returns "TCE", the spelling used
            ' by FieldNames.Tce and both SELECT strings.
            Case "Tce" : Return "TCE"
            Case "ItemBrandId" : Return "ItemBrandId"
            Case "FruitLabelId" : Return "FruitLabelId"
            Case "PackTypeId" : Return "PackTypeId"
            Case "ProductGroupId" : Return "ProductGroupID"
            Case "ProductSizeId" : Return "ProductSizeId"
            Case "GrowingMethodId" : Return "GrowingMethodId"
            Case "BrandId" : Return "BrandID"
            Case "VarietyId" : Return "VarietyId"
            Case "WeightOfPacks" : Return "WeightOfPacks"
            Case "Price" : Return "Price"
            Case "MasterPurchaseOrderId" : Return "MasterPurchaseOrderId"
            Case "HandlingUnitTypeId" : Return "HandlingUnitTypeId"
            Case "Quantity" : Return "Quantity"
            Case "UnitsPerPallet" : Return "UnitsPerPallet"
            ' Any name not listed throws, including the list-valued filter properties. For
            ' example, a member named "GradeIds" from FilterArguments has no Case and raises
            ' NotSupportedException with that name in the message.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Field Names"
    ''' <summary>
    ''' Holds the exact column spellings as constants, with the same three case differences as the
    ''' mapping above, so callers can refer to columns without typing literals.
    ''' </summary>
    Public Class FieldNames
        ' Fields
        Public Const CountOfPallets As String = "CountOfPallets"
        Public Const CountOfPacks As String = "CountOfPacks"
        Public Const GradeId As String = "GradeId"
        Public Const ProduceId As String = "ProduceId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const ProductId As String = "ProductId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Tce As String = "TCE"
        Public Const ItemBrandId As String = "ItemBrandId"
        Public Const FruitLabelId As String = "FruitLabelId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const BrandId As String = "BrandID"
        Public Const VarietyId As String = "VarietyId"
        Public Const WeightOfPacks As String = "WeightOfPacks"
        Public Const Price As String = "Price"
        Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderId"
        Public Const HandlingUnitTypeId As String = "HandlingUnitTypeId"
        Public Const Quantity As String = "Quantity"
        Public Const UnitsPerPallet As String = "UnitsPerPallet"

        ''' <summary>
        ''' Unqualified list of all 22 columns in the same order as ToArray and the column index
        ''' enum. It is separate from the table-qualified statement built inside ListAsDataTable, so
        ''' a column change must be made in both strings.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CountOfPallets, CountOfPacks, GradeId, ProduceId, HandlingUnitId, ProductId, FruitPerPack, TCE, ItemBrandId, FruitLabelId, PackTypeId, ProductGroupID, ProductSizeId, GrowingMethodId, BrandID, VarietyId, WeightOfPacks, Price, MasterPurchaseOrderId, HandlingUnitTypeId, Quantity, UnitsPerPallet FROM dbo.vw_MasterPurchaseOrderCostCalculation"
        ''' <summary>
        ''' Builds a new array on each call, in the order of ListAsDataTableColumnIndex. For
        ''' example, index 7 (ListAsDataTableColumnIndex.Tce) yields "TCE", and index 14 (BrandId)
        ''' yields "BrandID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {CountOfPallets, CountOfPacks, GradeId, ProduceId, HandlingUnitId, ProductId, FruitPerPack, Tce, ItemBrandId, FruitLabelId, PackTypeId, ProductGroupId, ProductSizeId, GrowingMethodId, BrandId, VarietyId, WeightOfPacks, Price, MasterPurchaseOrderId, HandlingUnitTypeId, Quantity, UnitsPerPallet}
        End Function

    End Class
#End Region

#Region "ENUMS"
    ''' <summary>
    ''' Zero-based positions that follow the column order of the SELECT in ListAsDataTable, from
    ''' CountOfPallets at 0 to UnitsPerPallet at 21. Reordering or inserting a column in that
    ''' statement shifts these values, and the enum must be renumbered to match.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        CountOfPallets = 0
        CountOfPacks = 1
        GradeId = 2
        ProduceId = 3
        HandlingUnitId = 4
        ProductId = 5
        FruitPerPack = 6
        Tce = 7
        ItemBrandId = 8
        FruitLabelId = 9
        PackTypeId = 10
        ProductGroupId = 11
        ProductSizeId = 12
        GrowingMethodId = 13
        BrandId = 14
        VarietyId = 15
        WeightOfPacks = 16
        Price = 17
        MasterPurchaseOrderId = 18
        HandlingUnitTypeId = 19
        Quantity = 20
        UnitsPerPallet = 21
    End Enum
#End Region

    ''' <summary>
    ''' Builds the WHERE clause from the filter and creates a command from the fixed SELECT plus
    ''' that clause, with empty ORDER BY and GROUP BY parts. It executes the command within the
    ''' stored transaction and returns the resulting DataTable.
    ''' </summary>
    Public Function ListAsDataTable(
                 ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim whereClause As String
        ' Both stay empty and nothing later assigns them, so the rows come back in whatever order
        ' the database produces and are never grouped.
        Dim orderBy As String = String.Empty
        Dim groupByClause As String = String.Empty
        ' Every column is qualified with the view name, and the order here defines the column
        ' positions that ListAsDataTableColumnIndex relies on.
        Dim selectStatement As String = "SELECT  dbo.vw_MasterPurchaseOrderCostCalculation.CountOfPallets, dbo.vw_MasterPurchaseOrderCostCalculation.CountOfPacks, dbo.vw_MasterPurchaseOrderCostCalculation.GradeId, dbo.vw_MasterPurchaseOrderCostCalculation.ProduceId, dbo.vw_MasterPurchaseOrderCostCalculation.HandlingUnitId, dbo.vw_MasterPurchaseOrderCostCalculation.ProductId, dbo.vw_MasterPurchaseOrderCostCalculation.FruitPerPack, dbo.vw_MasterPurchaseOrderCostCalculation.TCE, dbo.vw_MasterPurchaseOrderCostCalculation.ItemBrandId, dbo.vw_MasterPurchaseOrderCostCalculation.FruitLabelId, dbo.vw_MasterPurchaseOrderCostCalculation.PackTypeId, dbo.vw_MasterPurchaseOrderCostCalculation.ProductGroupID, dbo.vw_MasterPurchaseOrderCostCalculation.ProductSizeId, dbo.vw_MasterPurchaseOrderCostCalculation.GrowingMethodId, dbo.vw_MasterPurchaseOrderCostCalculation.BrandID, dbo.vw_MasterPurchaseOrderCostCalculation.VarietyId, dbo.vw_MasterPurchaseOrderCostCalculation.WeightOfPacks, dbo.vw_MasterPurchaseOrderCostCalculation.Price, dbo.vw_MasterPurchaseOrderCostCalculation.MasterPurchaseOrderId, dbo.vw_MasterPurchaseOrderCostCalculation.HandlingUnitTypeId, dbo.vw_MasterPurchaseOrderCostCalculation.Quantity, dbo.vw_MasterPurchaseOrderCostCalculation.UnitsPerPallet FROM dbo.vw_MasterPurchaseOrderCostCalculation"

        ' The clause is derived from filterArgs before the command exists. filterArgs is then
        ' passed again to CreateCommand alongside the clause text.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The Return inside the Using block still disposes the command once ExecuteDataTable has
        ' produced the table.
        Try
            ' The system arguments and transaction passed here are the same ones given to
            ' ExecuteDataTable on the next line.
            Using Cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereClause, orderBy, groupByClause)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)
            End Using
        Catch ex As Exception
            ' A failure from building or running the command is rethrown as a plain Exception that
            ' carries only the original message. Callers therefore see System.Exception, not the
            ' provider's exception type, and there is no inner exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Only stores the two arguments; neither is checked here. No query runs until ListAsDataTable
    ''' is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                    ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#Region "Filter Arguments"

    ''' <summary>
    ''' Marks CountOfPallets as the class's default member for reflection-based lookups. Each
    ''' property below stores or reads a filter under the pair (TABLE_NAME, column name).
    ''' </summary>
    <System.Reflection.DefaultMember("CountOfPallets")>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Constructors"

        ''' <summary>
        ''' Parameterless constructor, so a filter can be created empty and its properties set one
        ''' by one before it is passed to ListAsDataTable.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

        ''' <summary>
        ''' Only this property carries the DisplayName and RadPropertyKey attributes; the key
        ''' repeats TABLE_NAME and the column name used in SetFilter.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CountOfPallets")>
        Public Property CountOfPallets(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The getter takes the table and column but not arithOperator, so the operator has
                ' no effect when reading. The value 0 is passed as the third argument to
                ' GetFilterValue.
                Return Me.GetFilterValue(Of Decimal)(
                    TABLE_NAME,
                    "CountOfPallets",
                    0)
            End Get
            Set(ByVal value As Decimal)
                ' arithOperator defaults to "=". For example, setting CountOfPallets(">") = 5D
                ' records a Decimal filter comparing CountOfPallets with 5 using ">".
                Me.SetFilter(
                    TABLE_NAME,
                    "CountOfPallets",
                    DbType.Decimal,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Follows the same pattern as CountOfPallets, with DbType.Decimal and the column
        ''' CountOfPacks.
        ''' </summary>
        Public Property CountOfPacks(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(
                    TABLE_NAME,
                    "CountOfPacks",
                    0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(
                    TABLE_NAME,
                    "CountOfPacks",
                    DbType.Decimal,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer-valued filters pass DbType.Int32 to SetFilter, and their getters pass 0 to
        ''' GetFilterValue(Of Integer).
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "GradeId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "GradeId",
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This write-only variant takes a list of ids for the same GradeId column and has no
        ''' getter. It passes the plural name twice as two extra arguments to SetFilter, where the
        ''' single-value form passes none.
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "GradeId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "GradeIds",
                    "GradeIds")
            End Set
        End Property

        ''' <summary>
        ''' Same Int32 single-value pattern as GradeId, for the ProduceId column.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "ProduceId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "ProduceId",
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for ProduceId; it passes "ProduceIds" twice as the extra SetFilter arguments,
        ''' as GradeIds does with its own name.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "ProduceId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "ProduceIds",
                    "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on HandlingUnitId; its list counterpart follows.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "HandlingUnitId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "HandlingUnitId",
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for HandlingUnitId, with no getter, following the GradeIds pattern.
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "HandlingUnitId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "HandlingUnitIds",
                    "HandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on ProductId.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "ProductId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "ProductId",
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for ProductId, passing "ProductIds" as both extra arguments.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "ProductId",
        DbType.Int32,
                    value,
                    arithOperator,
                    "ProductIds",
                    "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Int32 filter on FruitPerPack. It has no list-valued counterpart, unlike the id columns.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "FruitPerPack",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "FruitPerPack",
        DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is named Tce but reads and writes under the column spelling "TCE", matching
        ''' FieldNames.Tce. The value is a Decimal.
        ''' </summary>
        Public Property Tce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(
                    TABLE_NAME,
                    "TCE",
                    0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(
                    TABLE_NAME,
                    "TCE",
        DbType.Decimal,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on ItemBrandId.
        ''' </summary>
        Public Property ItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "ItemBrandId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "ItemBrandId",
        DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for ItemBrandId, following the GradeIds pattern.
        ''' </summary>
        Public WriteOnly Property ItemBrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "ItemBrandId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "ItemBrandIds",
                    "ItemBrandIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on FruitLabelId.
        ''' </summary>
        Public Property FruitLabelId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "FruitLabelId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "FruitLabelId",
        DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for FruitLabelId, following the GradeIds pattern.
        ''' </summary>
        Public WriteOnly Property FruitLabelIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "FruitLabelId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "FruitLabelIds",
                    "FruitLabelIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on PackTypeId.
        ''' </summary>
        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "PackTypeId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "PackTypeId",
        DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PackTypeId, following the GradeIds pattern.
        ''' </summary>
        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "PackTypeId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "PackTypeIds",
                    "PackTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Stored under the column spelling "ProductGroupID", the same case used in FieldNames and
        ''' the SELECT, not the property's own spelling.
        ''' </summary>
        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "ProductGroupID",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "ProductGroupID",
               DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for the same "ProductGroupID" column. Its extra SetFilter arguments use the
        ''' property spelling "ProductGroupIds".
        ''' </summary>
        Public WriteOnly Property ProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "ProductGroupID",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "ProductGroupIds",
                    "ProductGroupIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on ProductSizeId.
        ''' </summary>
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "ProductSizeId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "ProductSizeId",
      DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for ProductSizeId, following the GradeIds pattern.
        ''' </summary>
        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "ProductSizeId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "ProductSizeIds",
                    "ProductSizeIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on GrowingMethodId.
        ''' </summary>
        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "GrowingMethodId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "GrowingMethodId",
      DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for GrowingMethodId, following the GradeIds pattern.
        ''' </summary>
        Public WriteOnly Property GrowingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "GrowingMethodId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "GrowingMethodIds",
                    "GrowingMethodIds")
            End Set
        End Property

        ''' <summary>
        ''' Stored under the column spelling "BrandID", matching FieldNames.BrandId and the
        ''' GetPropertysFieldName mapping.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "BrandID",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "BrandID",
      DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for the "BrandID" column. Its extra arguments use "BrandIds".
        ''' </summary>
        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "BrandID",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "BrandIds",
                    "BrandIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on VarietyId.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "VarietyId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "VarietyId",
      DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for VarietyId, following the GradeIds pattern.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "VarietyId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "VarietyIds",
                    "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on WeightOfPacks. Like the other Decimal columns, it has no list form.
        ''' </summary>
        Public Property WeightOfPacks(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(
                    TABLE_NAME,
                    "WeightOfPacks",
                    0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(
                    TABLE_NAME,
                    "WeightOfPacks",
        DbType.Decimal,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Price. For example, setting Price("&lt;=") = 2.5D records a Price
        ''' filter using "&lt;=" against 2.5.
        ''' </summary>
        Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(
                    TABLE_NAME,
                    "Price",
                    0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(
                    TABLE_NAME,
                    "Price",
        DbType.Decimal,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Int32 filter on MasterPurchaseOrderId, the column that selects which order's rows the
        ''' view returns.
        ''' </summary>
        Public Property MasterPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "MasterPurchaseOrderId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "MasterPurchaseOrderId",
        DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for MasterPurchaseOrderId, so rows for several orders can be requested in one
        ''' call. It follows the GradeIds pattern.
        ''' </summary>
        Public WriteOnly Property MasterPurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "MasterPurchaseOrderId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "MasterPurchaseOrderIds",
                    "MasterPurchaseOrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value Int32 filter on HandlingUnitTypeId.
        ''' </summary>
        Public Property HandlingUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(
                    TABLE_NAME,
                    "HandlingUnitTypeId",
                    0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(
                    TABLE_NAME,
                    "HandlingUnitTypeId",
        DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for HandlingUnitTypeId, following the GradeIds pattern.
        ''' </summary>
        Public WriteOnly Property HandlingUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(
                    TABLE_NAME,
                    "HandlingUnitTypeId",
                    DbType.Int32,
                    value,
                    arithOperator,
                    "HandlingUnitTypeIds",
                    "HandlingUnitTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Quantity is a Decimal filter, not Integer like the id columns, so it passes
        ''' DbType.Decimal.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(
                    TABLE_NAME,
                    "Quantity",
                    0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(
                    TABLE_NAME,
                    "Quantity",
        DbType.Decimal,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The last of the 22 columns. It is a Decimal filter on UnitsPerPallet, at position 21 in
        ''' the column index enum.
        ''' </summary>
        Public Property UnitsPerPallet(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(
                    TABLE_NAME,
                    "UnitsPerPallet",
                    0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(
                    TABLE_NAME,
                    "UnitsPerPallet",
        DbType.Decimal,
                    value,
                    arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
