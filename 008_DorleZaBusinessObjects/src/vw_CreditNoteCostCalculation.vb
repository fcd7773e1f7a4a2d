' Reads the database view vw_CreditNoteCostCalculation into a DataTable and lets callers choose
' which rows come back. A caller constructs the class with system arguments and a transaction,
' sets conditions on a nested FilterArguments object, and passes it to ListAsDataTable. That
' method turns the conditions into a WHERE clause and runs a fixed SELECT through the
' Torvovia.Core.Data helpers on the same transaction. FieldNames holds the exact column spellings.
' The SELECT list, the column-index enum, FieldNames.ToArray and OpenRecordSelect all list the
' same 25 columns in the same order.
Option Explicit On

Imports Torvovia.Core.Data
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.Data.Common

<DataContract> _
Public Class vw_CreditNoteCostCalculation

    ''' <summary>
    ''' System arguments passed to every Torvovia.Core.Data call in ListAsDataTable. The constructor
    ''' is the only place that sets it.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed when the query command is created and when it is executed, so reads
    ''' through this object take part in the caller's transaction. The constructor is the only place
    ''' that sets it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Maps a member name to the view column it filters. Most names already equal their column and
    ''' map to themselves through the FieldNames constants. The literal cases cover names whose
    ''' property spelling differs from the column spelling. For example, BrandId yields "BrandID"
    ''' and PackedOnDate yields "PackedOnDate". A name not listed, such as ToString, throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim FieldName As String
        Select Case m.Name
            Case FieldNames.PalletId : FieldName = FieldNames.PalletId
            Case FieldNames.CountOfPacks : FieldName = FieldNames.CountOfPacks
            Case FieldNames.GradeId : FieldName = FieldNames.GradeId
            Case FieldNames.ProduceId : FieldName = FieldNames.ProduceId
            Case FieldNames.HandlingUnitId : FieldName = FieldNames.HandlingUnitId
            Case FieldNames.ProductId : FieldName = FieldNames.ProductId
            Case FieldNames.FruitPerPack : FieldName = FieldNames.FruitPerPack
            ' FieldNames.Tce holds "TCE", so under VB's default binary string comparison a case on
            ' that constant would not match the property name Tce. The literal property name is
            ' matched instead and mapped to the column spelling. The ProductGroupId, BrandId,
            ' PackrunId and CreditNoteId cases below work the same way.
            Case "Tce" : FieldName = "TCE"
            Case FieldNames.ItemBrandId : FieldName = FieldNames.ItemBrandId
            Case FieldNames.Expr1 : FieldName = FieldNames.Expr1
            Case FieldNames.FruitLabelId : FieldName = FieldNames.FruitLabelId
            Case FieldNames.PackTypeId : FieldName = FieldNames.PackTypeId
            Case "ProductGroupId" : FieldName = "ProductGroupID"
            Case FieldNames.ProductSizeId : FieldName = FieldNames.ProductSizeId
            Case FieldNames.GrowingMethodId : FieldName = FieldNames.GrowingMethodId
            Case "BrandId" : FieldName = "BrandID"
            Case FieldNames.VarietyId : FieldName = FieldNames.VarietyId
            Case FieldNames.WeightOfPacks : FieldName = FieldNames.WeightOfPacks
            Case FieldNames.HarvestDate : FieldName = FieldNames.HarvestDate
            Case FieldNames.PackedOnDate : FieldName = FieldNames.PackedOnDate
            Case "PackrunId" : FieldName = "PackrunID"
            Case FieldNames.MarketerId : FieldName = FieldNames.MarketerId
            Case FieldNames.SupplierId : FieldName = FieldNames.SupplierId
            Case FieldNames.SubVarietyId : FieldName = FieldNames.SubVarietyId
            Case "CreditNoteId" : FieldName = "CreditNoteID"
            ' Any other name throws, including the list properties such as PalletIds and the
            ' date-range methods of FilterArguments. Callers building filter expressions must
            ' catch this or stay within the names above.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return FieldName
    End Function

    ''' <summary>
    ''' Uses the runtime type name rather than TABLE_NAME. For an instance of this class, both read
    ''' "vw_CreditNoteCostCalculation".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Gives instance access to the same constant that every FilterArguments property passes as its
    ''' table name, so this value and the filter keys agree.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Every filter condition is keyed by this value, and it also names the view. It must match the
    ''' view named in the SELECT text in ListAsDataTable.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CreditNoteCostCalculation"

    ''' <summary>
    ''' Runs the fixed SELECT against the view, with a WHERE clause built from filterArgs, and
    ''' returns the rows as a DataTable. Columns come back in SELECT order, which
    ''' ListAsDataTableColumnIndex mirrors, so rows can be read by enum position. The command uses
    ''' the system arguments and transaction stored by the constructor.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        ' Sort and pSelect stay empty and are passed as is to CreateCommand, so this method
        ' requests no ordering and no extra select text of its own.
        Dim Sort As String = String.Empty
        Dim pSelect As String = String.Empty
        ' Every column is qualified with dbo.vw_CreditNoteCostCalculation. The 25 columns follow
        ' the order of ListAsDataTableColumnIndex and FieldNames.ToArray. Adding, removing or
        ' moving a column here needs the same change in both, or reads by index will hit the wrong
        ' column.
        Dim sSelect As String = "SELECT  dbo.vw_CreditNoteCostCalculation.PalletId, dbo.vw_CreditNoteCostCalculation.CountOfPacks, dbo.vw_CreditNoteCostCalculation.GradeId, dbo.vw_CreditNoteCostCalculation.ProduceId, dbo.vw_CreditNoteCostCalculation.HandlingUnitId, dbo.vw_CreditNoteCostCalculation.ProductId, dbo.vw_CreditNoteCostCalculation.FruitPerPack, dbo.vw_CreditNoteCostCalculation.TCE, dbo.vw_CreditNoteCostCalculation.ItemBrandId, dbo.vw_CreditNoteCostCalculation.Expr1, dbo.vw_CreditNoteCostCalculation.FruitLabelId, dbo.vw_CreditNoteCostCalculation.PackTypeId, dbo.vw_CreditNoteCostCalculation.ProductGroupID, dbo.vw_CreditNoteCostCalculation.ProductSizeId, dbo.vw_CreditNoteCostCalculation.GrowingMethodId, dbo.vw_CreditNoteCostCalculation.BrandID, dbo.vw_CreditNoteCostCalculation.VarietyId, dbo.vw_CreditNoteCostCalculation.WeightOfPacks, dbo.vw_CreditNoteCostCalculation.HarvestDate, dbo.vw_CreditNoteCostCalculation.PackedOnDate, dbo.vw_CreditNoteCostCalculation.PackrunID, dbo.vw_CreditNoteCostCalculation.MarketerId, dbo.vw_CreditNoteCostCalculation.SupplierId, dbo.vw_CreditNoteCostCalculation.SubVarietyId, dbo.vw_CreditNoteCostCalculation.CreditNoteID FROM dbo.vw_CreditNoteCostCalculation"

        ' The WHERE text is built from the filter conditions before the command exists. filterArgs
        ' is then also passed to CreateCommand, so both calls work from the same set of
        ' conditions.
        Dim Where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once the DataTable has been returned, and also
            ' when ExecuteDataTable throws.
            Using Cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelect, Where, pSelect, Sort)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)
            End Using
        Catch ex As Exception
            ' Only the message of the original exception is kept. Callers receive a plain
            ' Exception, so they cannot catch by the original type, and no inner exception or
            ' original stack trace is attached.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable returned by ListAsDataTable, in SELECT
    ''' order. For example, ListAsDataTableColumnIndex.BrandId is 15, which is the BrandID column.
    ''' Member names use property casing (Tce, BrandId), while the columns use the view's spelling
    ''' (TCE, BrandID).
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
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
        CreditNoteId = 24
    End Enum


    ''' <summary>
    ''' Both arguments are stored unchanged and reused for every query this instance runs, so one
    ''' instance stays tied to one transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#Region " class FilterArguments "

    ''' <summary>
    ''' Collects conditions per column for ListAsDataTable. Each setter passes TABLE_NAME, a column
    ''' name from FieldNames, a DbType, the value and a comparison operator to SetFilter in the base
    ''' class. Each getter reads the stored value back by table and column. The optional
    ''' arithOperator defaults to "=". For example, Tce("&gt;") = 2D passes "&gt;" as the operator
    ''' for the TCE column, while Tce = 2D passes "=".
    ''' </summary>
    Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

#Region " class FilterArguments Properties "

        ''' <summary>
        ''' PalletId is the only filter property that carries these display and key attributes.
        ''' </summary>
        <DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletId)> _
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter reads by table and column only, so the arithOperator argument does
                ' not change what it returns. 0 is passed as the fallback value.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The value is sent as DbType.Int32 to match the Integer property type. Every
                ' Integer column below follows the same pattern.
                Call SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the PalletId filter. The whole list goes to the list overload of SetFilter
        ''' on the same PalletId column, with the property name passed twice as the trailing name
        ''' arguments. Every property ending in Id has a list form like this. CountOfPacks,
        ''' FruitPerPack, Tce, Expr1, WeightOfPacks and the two date columns do not.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property CountOfPacks(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CountOfPacks, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.CountOfPacks, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' TCE is a Decimal column, so the value goes to SetFilter as DbType.Decimal and the getter
        ''' falls back to 0D. The property is named Tce, but the key used is FieldNames.Tce, the
        ''' column spelling "TCE".
        ''' </summary>
        Public Property Tce(Optional arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Tce, 0D)
            End Get
            Set(ByVal value As Decimal)
                Call SetFilter(TABLE_NAME, FieldNames.Tce, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ItemBrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ItemBrandId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.ItemBrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ItemBrandIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.ItemBrandId, DbType.Int32, value, arithOperator, "ItemBrandIds", "ItemBrandIds")
            End Set
        End Property

        Public Property Expr1(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Expr1, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.Expr1, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FruitLabelId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitLabelId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.FruitLabelId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FruitLabelIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.FruitLabelId, DbType.Int32, value, arithOperator, "FruitLabelIds", "FruitLabelIds")
            End Set
        End Property

        Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                ' FieldNames.ProductGroupId resolves to "ProductGroupID", so the condition is
                ' keyed under the view's spelling rather than the property's.
                Call SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property GrowingMethodId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GrowingMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property

        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BrandId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' A Decimal column like Tce, so it is sent as DbType.Decimal with 0D as the getter's
        ''' fallback.
        ''' </summary>
        Public Property WeightOfPacks(Optional arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.WeightOfPacks, 0D)
            End Get
            Set(ByVal value As Decimal)
                Call SetFilter(TABLE_NAME, FieldNames.WeightOfPacks, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                ' For a Date, Nothing is Date.MinValue, so that is the fallback passed for the
                ' harvest date.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(ByVal value As Date)
                ' The value is sent as DbType.DateTime together with the operator. For example,
                ' HarvestDate(">=") = someDate passes a lower bound on the harvest date.
                Call SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a harvest-date range in one call through SetDateRange, with fromDate
        ''' first and toDate second. The date columns use this range form instead of a list form.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            Call SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, Nothing)
            End Get
            Set(ByVal value As Date)
                Call SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range mechanism as HarvestDateRangeSet, keyed to the PackedOnDate column.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As Date, toDate As Date)
            Call SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property MarketerId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketerId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.MarketerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property MarketerIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.MarketerId, DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SubVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SubVarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SubVarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property

        Public Property CreditNoteId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CreditNoteId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.CreditNoteId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Lets one filter match several credit notes by passing the whole list to the list
        ''' overload, like the other properties ending in Ids.
        ''' </summary>
        Public WriteOnly Property CreditNoteIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Call SetFilter(TABLE_NAME, FieldNames.CreditNoteId, DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
            End Set
        End Property

#End Region

    End Class

#End Region

    ''' <summary>
    ''' Exact column spellings in the view. FilterArguments uses them as filter keys, and
    ''' GetPropertysFieldName and ToArray also use them. Five constants (Tce, ProductGroupId,
    ''' BrandId, PackrunId, CreditNoteId) differ from their member names in spelling, so code
    ''' comparing member names with these values must not assume they are equal.
    ''' </summary>
    Public Class FieldNames

        Public Const PalletId As String = "PalletId"
        Public Const CountOfPacks As String = "CountOfPacks"
        Public Const GradeId As String = "GradeId"
        Public Const ProduceId As String = "ProduceId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const ProductId As String = "ProductId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Tce As String = "TCE"
        Public Const ItemBrandId As String = "ItemBrandId"
        Public Const Expr1 As String = "Expr1"
        Public Const FruitLabelId As String = "FruitLabelId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const BrandId As String = "BrandID"
        Public Const VarietyId As String = "VarietyId"
        Public Const WeightOfPacks As String = "WeightOfPacks"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const PackrunId As String = "PackrunID"
        Public Const MarketerId As String = "MarketerId"
        Public Const SupplierId As String = "SupplierId"
        Public Const SubVarietyId As String = "SubVarietyId"
        Public Const CreditNoteId As String = "CreditNoteID"

        ''' <summary>
        ''' Lists the same 25 columns in the same order as the SELECT in ListAsDataTable, but
        ''' without the view-name prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, CountOfPacks, GradeId, ProduceId, HandlingUnitId, ProductId, FruitPerPack, TCE, ItemBrandId, Expr1, FruitLabelId, PackTypeId, ProductGroupID, ProductSizeId, GrowingMethodId, BrandID, VarietyId, WeightOfPacks, HarvestDate, PackedOnDate, PackrunID, MarketerId, SupplierId, SubVarietyId, CreditNoteID FROM dbo.vw_CreditNoteCostCalculation"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change the returned array without
        ''' affecting later calls. Its order matches ListAsDataTableColumnIndex, so
        ''' ToArray()(ListAsDataTableColumnIndex.BrandId) gives "BrandID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
                PalletId, _
                CountOfPacks, _
                GradeId, _
                ProduceId, _
                HandlingUnitId, _
                ProductId, _
                FruitPerPack, _
                Tce, _
                ItemBrandId, _
                Expr1, _
                FruitLabelId, _
                PackTypeId, _
                ProductGroupId, _
                ProductSizeId, _
                GrowingMethodId, _
                BrandId, _
                VarietyId, _
                WeightOfPacks, _
                HarvestDate, _
                PackedOnDate, _
                PackrunId, _
                MarketerId, _
                SupplierId, _
                SubVarietyId, _
                CreditNoteId _
            }
        End Function
    End Class

End Class
