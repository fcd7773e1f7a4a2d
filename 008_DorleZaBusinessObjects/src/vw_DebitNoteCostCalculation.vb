' Reads rows of the database view dbo.vw_DebitNoteCostCalculation into a DataTable, optionally
' narrowed by a filter object. A caller constructs the class with system arguments and a
' transaction, fills a nested FilterArguments with column conditions, and passes it to
' ListAsDataTable. That method turns the filters into a WHERE predicate, builds a command and
' executes it with the stored arguments and transaction. FieldNames, ListAsDataTableColumnIndex,
' GetPropertysFieldName and the two SELECT statements all describe the same 25 columns in the same
' order, so adding, renaming or reordering a column means updating every one of them together.
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data
Imports System.Reflection
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel
<DataContract()> _
Public Class vw_DebitNoteCostCalculation
    ''' <summary>
    ''' Every SetFilter, GetFilterValue and SetDateRange call in FilterArguments receives this
    ''' constant, which ties each filter to this view. The two SELECT statements write the view name
    ''' literally with a dbo. prefix, so renaming the view means changing those strings as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DebitNoteCostCalculation"
    ''' <summary>
    ''' Set only in the constructor and handed unchanged to both CreateCommand and ExecuteDataTable
    ''' on every ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Fixed at construction, so every ListAsDataTable call on one instance runs with the same
    ''' transaction. To query under a different transaction, create a new instance.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#Region "New instances"
    ''' <summary>
    ''' Maps a member found by reflection to the exact view column it filters. Most names come back
    ''' unchanged. Six differ only in case: PalletId gives PalletID, Tce gives TCE, ProductGroupId
    ''' gives ProductGroupID, BrandId gives BrandID, PackrunId gives PackrunID and DebitNoteId gives
    ''' DebitNoteID. For example, the MemberInfo of property Tce yields "TCE", the same text as
    ''' FieldNames.Tce.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletId" : Return "PalletID"
            Case "CountOfPacks" : Return "CountOfPacks"
            Case "GradeId" : Return "GradeId"
            Case "ProduceId" : Return "ProduceId"
            Case "HandlingUnitId" : Return "HandlingUnitId"
            Case "ProductId" : Return "ProductId"
            Case "FruitPerPack" : Return "FruitPerPack"
            Case "Tce" : Return "TCE"
            Case "ItemBrandId" : Return "ItemBrandId"
            Case "Expr1" : Return "Expr1"
            Case "FruitLabelId" : Return "FruitLabelId"
            Case "PackTypeId" : Return "PackTypeId"
            Case "ProductGroupId" : Return "ProductGroupID"
            Case "ProductSizeId" : Return "ProductSizeId"
            Case "GrowingMethodId" : Return "GrowingMethodId"
            Case "BrandId" : Return "BrandID"
            Case "VarietyId" : Return "VarietyId"
            Case "WeightOfPacks" : Return "WeightOfPacks"
            Case "HarvestDate" : Return "HarvestDate"
            Case "PackedOnDate" : Return "PackedOnDate"
            Case "PackrunId" : Return "PackrunID"
            Case "MarketerId" : Return "MarketerId"
            Case "SupplierId" : Return "SupplierId"
            Case "SubVarietyId" : Return "SubVarietyId"
            Case "DebitNoteId" : Return "DebitNoteID"
            ' Any other member name, such as the list property PalletIds or the method
            ' HarvestDateRangeSet, raises NotSupportedException naming that member instead of
            ' returning a column.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "BaseCLass stuff"
    ''' <summary>
    ''' Uses the runtime type, so a derived class reports its own name. For this class the text
    ''' equals TABLE_NAME only because the class and the view share a name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance-level access to TABLE_NAME, returning the bare view name without the dbo. schema
    ''' prefix used in the SELECT statements.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Holds the exact column spellings of the view. For six columns these differ in case from the
    ''' property names, so use these constants rather than property names when writing text that
    ''' refers to the view.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId = "PalletID"
        Public Const CountOfPacks = "CountOfPacks"
        Public Const GradeId = "GradeId"
        Public Const ProduceId = "ProduceId"
        Public Const HandlingUnitId = "HandlingUnitId"
        Public Const ProductId = "ProductId"
        Public Const FruitPerPack = "FruitPerPack"
        Public Const Tce = "TCE"
        Public Const ItemBrandId = "ItemBrandId"
        Public Const Expr1 = "Expr1"
        Public Const FruitLabelId = "FruitLabelId"
        Public Const PackTypeId = "PackTypeId"
        Public Const ProductGroupId = "ProductGroupID"
        Public Const ProductSizeId = "ProductSizeId"
        Public Const GrowingMethodId = "GrowingMethodId"
        Public Const BrandId = "BrandID"
        Public Const VarietyId = "VarietyId"
        Public Const WeightOfPacks = "WeightOfPacks"
        Public Const HarvestDate = "HarvestDate"
        Public Const PackedOnDate = "PackedOnDate"
        Public Const PackrunId = "PackrunID"
        Public Const MarketerId = "MarketerId"
        Public Const SupplierId = "SupplierId"
        Public Const SubVarietyId = "SubVarietyId"
        Public Const DebitNoteId = "DebitNoteID"
        ''' <summary>
        ''' Selects every row with unqualified column names and no WHERE clause. It lists the same
        ''' 25 columns in the same order as ToArray and ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PalletID, CountOfPacks, GradeId, ProduceId, HandlingUnitId, ProductId, FruitPerPack, TCE, ItemBrandId, Expr1, FruitLabelId, PackTypeId, ProductGroupID, ProductSizeId, GrowingMethodId, BrandID, VarietyId, WeightOfPacks, HarvestDate, PackedOnDate, PackrunID, MarketerId, SupplierId, SubVarietyId, DebitNoteID FROM dbo.vw_DebitNoteCostCalculation"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change the result without touching the
        ''' constants. The order matches ListAsDataTableColumnIndex: ToArray()(7) is "TCE" and
        ''' ListAsDataTableColumnIndex.Tce is 7.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PalletId, CountOfPacks, GradeId, ProduceId, HandlingUnitId, ProductId, FruitPerPack, Tce, ItemBrandId, Expr1, FruitLabelId, PackTypeId, ProductGroupId, ProductSizeId, GrowingMethodId, BrandId, VarietyId, WeightOfPacks, HarvestDate, PackedOnDate, PackrunId, MarketerId, SupplierId, SubVarietyId, DebitNoteId}
        End Function
    End Class

#End Region

#Region "Indexer"

    ''' <summary>
    ''' Each value is the position of its column in the SELECT list of ListAsDataTable. For example,
    ''' row(ListAsDataTableColumnIndex.HarvestDate) reads position 18, the HarvestDate column.
    ''' Inserting a column into that SELECT without renumbering here shifts every later index onto
    ''' the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        CountOfPacks = 1
        GradeId = 2
        ProduceId = 3
        HandlingUnitId = 4
        ProductId = 5
        FruitPerPack = 6
        Tce = 7
        ItemBrandId = 8
        Expr1 = 9
        FruitLabelId = 10
        PackTypeId = 11
        ProductGroupId = 12
        ProductSizeId = 13
        GrowingMethodId = 14
        BrandId = 15
        VarietyId = 16
        WeightOfPacks = 17
        HarvestDate = 18
        PackedOnDate = 19
        PackrunId = 20
        MarketerId = 21
        SupplierId = 22
        SubVarietyId = 23
        DebitNoteId = 24
    End Enum

#End Region

#Region "DBCommandStuff"
    ''' <summary>
    ''' Returns the contents of the table in the form of an array returned
    ''' within a datatable.
    ''' </summary>
    ''' <param name="filterArgs">o predefined set of filters. This can be nothing.</param>
    ''' <returns>A datatable representing the records in the table. Null is never returned instead the table may be empty.</returns>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Both strings stay empty and are passed to CreateCommand as they are. No order fields and
        ' no extra condition are added beyond what filterArgs produces.
        Dim orderFields As String = String.Empty
        Dim additionalWhere As String = String.Empty
        Dim dt As DataTable
        ' Every column is qualified with the view name. The order here is what
        ' ListAsDataTableColumnIndex relies on, so keep the two in step.
        Dim sql As String = "SELECT  dbo.vw_DebitNoteCostCalculation.PalletID, dbo.vw_DebitNoteCostCalculation.CountOfPacks, dbo.vw_DebitNoteCostCalculation.GradeId, dbo.vw_DebitNoteCostCalculation.ProduceId, dbo.vw_DebitNoteCostCalculation.HandlingUnitId, dbo.vw_DebitNoteCostCalculation.ProductId, dbo.vw_DebitNoteCostCalculation.FruitPerPack, dbo.vw_DebitNoteCostCalculation.TCE, dbo.vw_DebitNoteCostCalculation.ItemBrandId, dbo.vw_DebitNoteCostCalculation.Expr1, dbo.vw_DebitNoteCostCalculation.FruitLabelId, dbo.vw_DebitNoteCostCalculation.PackTypeId, dbo.vw_DebitNoteCostCalculation.ProductGroupID, dbo.vw_DebitNoteCostCalculation.ProductSizeId, dbo.vw_DebitNoteCostCalculation.GrowingMethodId, dbo.vw_DebitNoteCostCalculation.BrandID, dbo.vw_DebitNoteCostCalculation.VarietyId, dbo.vw_DebitNoteCostCalculation.WeightOfPacks, dbo.vw_DebitNoteCostCalculation.HarvestDate, dbo.vw_DebitNoteCostCalculation.PackedOnDate, dbo.vw_DebitNoteCostCalculation.PackrunID, dbo.vw_DebitNoteCostCalculation.MarketerId, dbo.vw_DebitNoteCostCalculation.SupplierId, dbo.vw_DebitNoteCostCalculation.SubVarietyId, dbo.vw_DebitNoteCostCalculation.DebitNoteID FROM dbo.vw_DebitNoteCostCalculation"
        ' Computed before the Try, so an exception raised while building the predicate reaches the
        ' caller with its own type rather than being rewrapped below. Per the summary, filterArgs
        ' may be Nothing, and it is passed on as given.
        Dim wherePredicate As String = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command as soon as execution returns. A DataTable is an
            ' in-memory object, so dt stays readable after the command is gone.
            Using dbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, wherePredicate, orderFields, additionalWhere)

                ' Receives the same system arguments and transaction as CreateCommand. Together
                ' with filterArgs, these two fields are the only state this method reads.
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)

            End Using
            ' Reached only when execution succeeds; any failure leaves through the Catch instead.
            Return dt
        Catch ex As Exception
            ' Any failure inside the Try reaches the caller as a plain Exception carrying only the
            ' message, with no inner exception attached. A caller catching a narrower type such as
            ' DbException will not match here and must catch Exception.
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region

#Region "NewCode"

    ''' <summary>
    ''' This is the only place the two fields are assigned. Neither argument is checked here; both
    ''' are stored as given.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Global.System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region "Filter classes"

    ''' <summary>
    ''' Each property records a condition on one view column through the base class. The key is
    ''' TABLE_NAME plus the column's exact spelling, and reading a property returns the recorded
    ''' value. An instance is passed to ListAsDataTable, where CreateWhereFromArrayList and
    ''' CreateCommand turn the recorded conditions into the query.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' arithOperator defaults to "=". So PalletId("&gt;") = 100 records PalletID with "&gt;"
        ''' and 100, while PalletId = 100 records an equality test. The column text "PalletID"
        ''' matches FieldNames.PalletId, not the property's casing.
        ''' </summary>
        <System.Runtime.CompilerServices.IndexerName("PalletId"), DisplayName("False"), RadPropertyKey("vw_DebitNoteCostCalculation", "PalletID")>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                ' Every Integer getter passes 0 as the last argument of GetFilterValue, and the
                ' Decimal getters do the same. The DateTime getters pass DateTime.MinValue
                ' instead.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This property is write-only. It targets the same PalletID column as the single-value
        ''' property, but uses the SetFilter overload that also takes the property name "PalletIds"
        ''' twice. Not every Integer column has such a list form: CountOfPacks, FruitPerPack and
        ''' Expr1 take only one value.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletID", System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' CountOfPacks accepts a single Int32 value only; it has no list variant.
        ''' </summary>
        Public Property CountOfPacks(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CountOfPacks", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "CountOfPacks", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each id column follows the same pattern: a single-value property with an operator, then
        ''' a write-only list property on the same column.
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", System.Data.DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", System.Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", System.Data.DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' FruitPerPack is filtered as Int32 and offers no list variant.
        ''' </summary>
        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Tce is one of two Decimal filters, with WeightOfPacks, and is sent as DbType.Decimal.
        ''' Its column is spelled "TCE".
        ''' </summary>
        Public Property Tce(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TCE", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TCE", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ItemBrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ItemBrandId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ItemBrandId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ItemBrandIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ItemBrandId", System.Data.DbType.Int32, value, arithOperator, "ItemBrandIds", "ItemBrandIds")
            End Set
        End Property

        ''' <summary>
        ''' Expr1 is filtered as an Int32 column of that exact name, with no list form.
        ''' </summary>
        Public Property Expr1(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Expr1", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Expr1", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FruitLabelId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FruitLabelId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitLabelId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FruitLabelIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "FruitLabelId", System.Data.DbType.Int32, value, arithOperator, "FruitLabelIds", "FruitLabelIds")
            End Set
        End Property

        Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackTypeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackTypeId", System.Data.DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' ProductGroupId targets the column spelled "ProductGroupID", matching
        ''' FieldNames.ProductGroupId.
        ''' </summary>
        Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductGroupID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductGroupID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductGroupID", System.Data.DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", System.Data.DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property GrowingMethodId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GrowingMethodId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GrowingMethodId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GrowingMethodId", System.Data.DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property

        ''' <summary>
        ''' BrandId targets the column "BrandID", while ItemBrandId targets the separate column
        ''' ItemBrandId.
        ''' </summary>
        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BrandID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BrandID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "BrandID", System.Data.DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", System.Data.DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' WeightOfPacks is a Decimal filter and sent as DbType.Decimal, so fractional weights keep
        ''' their scale rather than being truncated to an integer.
        ''' </summary>
        Public Property WeightOfPacks(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "WeightOfPacks", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "WeightOfPacks", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestDate is sent as DbType.DateTime. Its getter falls back to DateTime.MinValue
        ''' rather than 0.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "HarvestDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands both bounds to SetDateRange for the HarvestDate column in one call, instead of two
        ''' single-operator filters. Nothing here checks that fromDate is earlier than toDate.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' PackedOnDate mirrors HarvestDate: it is a DateTime filter with a DateTime.MinValue
        ''' fallback and has a companion range method.
        ''' </summary>
        Public Property PackedOnDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "PackedOnDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "PackedOnDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same as HarvestDateRangeSet but for the PackedOnDate column. The bounds are passed
        ''' through without ordering checks.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' PackrunId targets the column spelled "PackrunID", matching FieldNames.PackrunId and
        ''' GetPropertysFieldName.
        ''' </summary>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunID", System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property MarketerId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MarketerId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "MarketerId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property MarketerIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "MarketerId", System.Data.DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SubVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SubVarietyId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SubVarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SubVarietyId", System.Data.DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' DebitNoteId targets the column "DebitNoteID". Setting it, or DebitNoteIds below,
        ''' restricts ListAsDataTable to the rows of the given debit notes.
        ''' </summary>
        Public Property DebitNoteId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DebitNoteID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DebitNoteID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes "DebitNoteIds" twice along with the list, following the same pattern as every
        ''' other list property in this class.
        ''' </summary>
        Public WriteOnly Property DebitNoteIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "DebitNoteID", System.Data.DbType.Int32, value, arithOperator, "DebitNoteIds", "DebitNoteIds")
            End Set
        End Property

        ''' <summary>
        ''' Adds no setup of its own; an instance starts with whatever filter state
        ''' BaseFilterArguments provides.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class


#End Region

End Class
