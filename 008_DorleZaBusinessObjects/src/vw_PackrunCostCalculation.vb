' Reads rows from the vw_PackrunCostCalculation database view and describes that view's columns to
' the rest of the program. A caller fills a FilterArguments object with single-value, list or
' date-range filters. It then passes that object to ListAsDataTable on an instance built with
' system arguments and a transaction. That method turns the filters into a WHERE clause, builds a
' command, runs it and returns the rows as a DataTable. GetPropertysFieldName, FieldNames,
' OpenRecordSelect, ListAsDataTableColumnIndex and the SELECT in ListAsDataTable all repeat the
' same 27 columns in one fixed order, so a column change must be made in all of them.
Option Strict Off

Imports Torvovia.Core.Data.DbParams
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Linq.Expressions
'''<summary>
'''This object represents the properties and methods of a vw_PackrunCostCalculation.
'''</summary>
<DataContract()>
Partial Public Class vw_PackrunCostCalculation
    ''' <summary>
    ''' Set only by the constructor and passed to both CreateCommand and ExecuteDataTable, so every
    ''' query from this instance uses the same system arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed to command creation and execution, so the query runs inside whatever transaction the
    ''' caller supplied when the object was built.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Stores both arguments without checking them; nothing touches the database until
    ''' ListAsDataTable is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Every FilterArguments property passes this name with its column, so each filter is tagged
    ''' with this view; TableName returns the same text.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunCostCalculation"

    ''' <summary>
    ''' Maps a property's member name to the view column it stands for, for filters written as
    ''' expressions over this class's properties. Most names pass through unchanged. Six differ from
    ''' their column only in letter case: PackId, BrandId, ProductGroupId, PackJobId, Tce and
    ''' PackrunId. For example, a member named Tce yields TCE and PackrunId yields PackrunID. Any
    ''' other name, such as TableName or ToString, raises NotSupportedException, so a new column
    ''' also needs its own case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim name As String = m.Name
        Select Case name
            Case "PackId"
                Return "PackID"
            Case "PalletId"
                Return "PalletId"
            Case "ProductId"
                Return "ProductId"
            Case "GradeId"
                Return "GradeId"
            Case "BrandId"
                Return "BrandID"
            Case "ProduceId"
                Return "ProduceId"
            Case "HandlingUnitId"
                Return "HandlingUnitId"
            Case "GrowingMethodId"
                Return "GrowingMethodId"
            Case "PackTypeId"
                Return "PackTypeId"
            Case "VarietyId"
                Return "VarietyId"
            Case "ProductSizeId"
                Return "ProductSizeId"
            Case "Expr1"
                Return "Expr1"
            Case "ItemBrandId"
                Return "ItemBrandId"
            Case "ProductGroupId"
                Return "ProductGroupID"
            Case "FruitLabelId"
                Return "FruitLabelId"
            Case "PackedOnDate"
                Return "PackedOnDate"
            Case "PackJobId"
                Return "PackJobID"
            Case "TippedPackrunId"
                Return "TippedPackrunId"
            Case "Weight"
                Return "Weight"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "Expr2"
                Return "Expr2"
            Case "FruitPerPack"
                Return "FruitPerPack"
            Case "Tce"
                Return "TCE"
            Case "PackrunId"
                Return "PackrunID"
            Case "SupplierId"
                Return "SupplierId"
            Case "MarketerId"
                Return "MarketerId"
            Case "SubVarietyId"
                Return "SubVarietyId"
            Case Else
                ' The message names the unmatched member, so the caller can see which part of its
                ' expression is not a column of the view.
                Throw New NotSupportedException("Using the property '" & name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the runtime type name, so every instance prints the same text whatever
    ''' transaction or arguments it holds.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Gives instance access to TABLE_NAME for callers that hold an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Runs one query against the view and returns the matching rows. The WHERE text is built from
    ''' filterArgs first. CreateCommand then combines it with the fixed SELECT, and ExecuteDataTable
    ''' runs the command under the stored system arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Both procedure names stay empty in this method and are passed on to CreateCommand
        ' unchanged.
        Dim actualProcedureName1 As String = String.Empty
        Dim actualProcedureName2 As String = String.Empty
        ' Names every column with the dbo and view prefix, in the same order as
        ' ListAsDataTableColumnIndex. Column 18 of the result is therefore Weight and column 22 is
        ' TCE. Keep this order in step with the enum, FieldNames.ToArray and OpenRecordSelect.
        Dim sSelect As String = "SELECT  dbo.vw_PackrunCostCalculation.PackID, dbo.vw_PackrunCostCalculation.PalletId, dbo.vw_PackrunCostCalculation.ProductId, dbo.vw_PackrunCostCalculation.GradeId, dbo.vw_PackrunCostCalculation.BrandID, dbo.vw_PackrunCostCalculation.ProduceId, dbo.vw_PackrunCostCalculation.HandlingUnitId, dbo.vw_PackrunCostCalculation.GrowingMethodId, dbo.vw_PackrunCostCalculation.PackTypeId, dbo.vw_PackrunCostCalculation.VarietyId, dbo.vw_PackrunCostCalculation.ProductSizeId, dbo.vw_PackrunCostCalculation.Expr1, dbo.vw_PackrunCostCalculation.ItemBrandId, dbo.vw_PackrunCostCalculation.ProductGroupID, dbo.vw_PackrunCostCalculation.FruitLabelId, dbo.vw_PackrunCostCalculation.PackedOnDate, dbo.vw_PackrunCostCalculation.PackJobID, dbo.vw_PackrunCostCalculation.TippedPackrunId, dbo.vw_PackrunCostCalculation.Weight, dbo.vw_PackrunCostCalculation.HarvestDate, dbo.vw_PackrunCostCalculation.Expr2, dbo.vw_PackrunCostCalculation.FruitPerPack, dbo.vw_PackrunCostCalculation.TCE, dbo.vw_PackrunCostCalculation.PackrunID, dbo.vw_PackrunCostCalculation.SupplierId, dbo.vw_PackrunCostCalculation.MarketerId, dbo.vw_PackrunCostCalculation.SubVarietyId FROM dbo.vw_PackrunCostCalculation"
        ' Built before the Try, so an error while turning the filters into SQL reaches the caller
        ' as its original exception and is not rewrapped by the Catch below.
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command after ExecuteDataTable has produced the table,
            ' both when Return leaves the block and when an exception is thrown.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelect, sWhere, actualProcedureName1, actualProcedureName2)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a base Exception with the same message text and no inner exception,
            ' so a handler must catch Exception here rather than a database-specific type.
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Collects filter conditions for ListAsDataTable. Each scalar setter records the table,
    ''' column, DbType, value and operator; each getter reads the stored value back through
    ''' GetFilterValue with a type default. The optional arithOperator index is "=" unless given.
    ''' For example, args.Weight("&gt;") = 10.5D records Weight with operator "&gt;" and value 10.5.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments 

        Public Sub New()
            ' nothing to do
        End Sub

        ''' <summary>
        ''' Of all the filter properties, only PackId carries these two attributes; the key pairs
        ''' the view name with the column spelling PackID.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_PackrunCostCalculation", "PackID")>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is passed as the default argument, and Option Strict Off lets the returned
                ' value convert to Integer implicitly.
                Return Me.GetFilterValue(TABLE_NAME, "PackID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The column string must match the spelling in the SELECT, which is PackID rather
                ' than the property name PackId.
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for matching several ids at once. It passes the list plus two name strings to
        ''' a SetFilter overload. Being write-only, it cannot be read back through this property.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Follows the same pattern as PackIds. In every list property of this class, both name
        ''' strings after the operator are the property's own plural name.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "GradeId", 0)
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

        ''' <summary>
        ''' The property is BrandId, but both the getter and the setter use the column string
        ''' BrandID, as GetPropertysFieldName does.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "BrandID", 0)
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

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProduceId", 0)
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

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitIds follows the PackIds pattern; only the column string and name pair
        ''' change.
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "GrowingMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property

        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "PackTypeId", 0)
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

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "VarietyId", 0)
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

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProductSizeId", 0)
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

        ''' <summary>
        ''' Expr1 has no list property. The same holds for PackedOnDate, Weight, HarvestDate, Expr2,
        ''' FruitPerPack and Tce, so these seven take single-value filters only, while the other 20
        ''' columns have both forms.
        ''' </summary>
        Public Property Expr1(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Expr1", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Expr1", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ItemBrandId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ItemBrandId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ItemBrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ItemBrandId", DbType.Int32, value, arithOperator, "ItemBrandIds", "ItemBrandIds")
            End Set
        End Property

        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ProductGroupID", 0)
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

        Public Property FruitLabelId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "FruitLabelId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FruitLabelId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FruitLabelIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "FruitLabelId", DbType.Int32, value, arithOperator, "FruitLabelIds", "FruitLabelIds")
            End Set
        End Property

        ''' <summary>
        ''' Filtered as DbType.DateTime; DateTime.MinValue is the getter's default argument, the
        ''' date counterpart of 0 for the integer columns.
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "PackedOnDate", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands both ends of a PackedOnDate range to SetDateRange in one call. HarvestDate and
        ''' Expr2 have matching methods, and no other column does.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "PackJobID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
            End Set
        End Property

        Public Property TippedPackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "TippedPackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property TippedPackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, value, arithOperator, "TippedPackrunIds", "TippedPackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Weight and Tce are the only columns filtered as DbType.Decimal, each with 0D as the
        ''' getter's default argument.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Weight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Expr2 is filtered as a Date column, unlike Expr1, which is Integer. It also has its own
        ''' range method below.
        ''' </summary>
        Public Property Expr2(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Expr2", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "Expr2", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub Expr2RangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "Expr2", fromDate, toDate)
        End Sub

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property Tce writes to column TCE; that all-capitals spelling is also what the SELECT
        ''' and FieldNames.Tce use.
        ''' </summary>
        Public Property Tce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, "TCE", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TCE", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "PackrunID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackrunIds filters column PackrunID, while TippedPackrunIds filters the separate column
        ''' TippedPackrunId.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "MarketerId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property MarketerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
            End Set
        End Property

        ''' <summary>
        ''' Last column in view order. Adding a new column after it in the SELECT, the enum,
        ''' FieldNames and GetPropertysFieldName keeps every existing enum index valid.
        ''' </summary>
        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SubVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds column names spelled as the database uses them. Each constant equals the string used
    ''' by the matching FilterArguments property and GetPropertysFieldName case, so all three must
    ''' change together.
    ''' </summary>
    Public Class FieldNames
        Public Const PackId As String = "PackID"
        Public Const PalletId As String = "PalletId"
        Public Const ProductId As String = "ProductId"
        Public Const GradeId As String = "GradeId"
        Public Const BrandId As String = "BrandID"
        Public Const ProduceId As String = "ProduceId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const VarietyId As String = "VarietyId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const Expr1 As String = "Expr1"
        Public Const ItemBrandId As String = "ItemBrandId"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const FruitLabelId As String = "FruitLabelId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const PackJobId As String = "PackJobID"
        Public Const TippedPackrunId As String = "TippedPackrunId"
        Public Const Weight As String = "Weight"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const Expr2 As String = "Expr2"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Tce As String = "TCE"
        Public Const PackrunId As String = "PackrunID"
        Public Const SupplierId As String = "SupplierId"
        Public Const MarketerId As String = "MarketerId"
        Public Const SubVarietyId As String = "SubVarietyId"

        ''' <summary>
        ''' Lists the same 27 columns in the same order as the SELECT in ListAsDataTable, but
        ''' without the view prefix on each column. The text ends at the FROM, with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PackID, PalletId, ProductId, GradeId, BrandID, ProduceId, HandlingUnitId, GrowingMethodId, PackTypeId, VarietyId, ProductSizeId, Expr1, ItemBrandId, ProductGroupID, FruitLabelId, PackedOnDate, PackJobID, TippedPackrunId, Weight, HarvestDate, Expr2, FruitPerPack, TCE, PackrunID, SupplierId, MarketerId, SubVarietyId FROM dbo.vw_PackrunCostCalculation"

        ''' <summary>
        ''' Builds a new 27-element array on each call, in ListAsDataTableColumnIndex order, so
        ''' indexing it with ListAsDataTableColumnIndex.Weight (18) gives "Weight". A caller that
        ''' changes the array does not affect other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackId, PalletId, ProductId, GradeId, BrandId, ProduceId, HandlingUnitId, GrowingMethodId, PackTypeId, VarietyId, ProductSizeId, Expr1, ItemBrandId, ProductGroupId, FruitLabelId, PackedOnDate, PackJobId, TippedPackrunId, Weight, HarvestDate, Expr2, FruitPerPack, Tce, PackrunId, SupplierId, MarketerId, SubVarietyId}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the ListAsDataTable result, in SELECT order: PackId
    ''' is 0, PackedOnDate is 15 and SubVarietyId is 26. The values are implicit, so inserting a
    ''' member shifts every later index and breaks code that uses them as item positions.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackId
        PalletId
        ProductId
        GradeId
        BrandId
        ProduceId
        HandlingUnitId
        GrowingMethodId
        PackTypeId
        VarietyId
        ProductSizeId
        Expr1
        ItemBrandId
        ProductGroupId
        FruitLabelId
        PackedOnDate
        PackJobId
        TippedPackrunId
        Weight
        HarvestDate
        Expr2
        FruitPerPack
        Tce
        PackrunId
        SupplierId
        MarketerId
        SubVarietyId
    End Enum


End Class
