' ReSharper disable All
Option Strict On
Option Explicit On

Imports System

Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Reads rows from the database view dbo.vw_DespatchCostCalculation as a DataTable, filtered
''' through the nested FilterArguments class. A caller builds the object with system arguments and a
''' transaction, sets properties on a FilterArguments instance, and passes it to ListAsDataTable.
''' ListAsDataTable turns those filters into a WHERE clause and runs a fixed 25-column SELECT
''' through the Torvovia.Core.Data helpers. FieldNames holds the view's column names, which both the
''' filter properties and GetPropertysFieldName use. ListAsDataTableColumnIndex gives each column's
''' position in that SELECT. The two private fields set by the constructor are the only instance
''' state, and each data call receives them unchanged.
''' </summary>
<System.Runtime.Serialization.DataContract> _
Public Class vw_DespatchCostCalculation
#Region "Factory support"

    ''' <summary>
    ''' System arguments handed to both CreateCommand and ExecuteDataTable in ListAsDataTable; only
    ''' the constructor sets them, and nothing in this class reassigns them.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed, as the constructor received it, to the command builder and the executor,
    ''' so the query runs inside whatever transaction the caller owns; this class never commits,
    ''' rolls back or disposes it.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

#End Region

#Region "propertyName to FieldName"

    ''' <summary>
    ''' Maps a member's name to the view column it filters on. Most names map to themselves, but
    ''' five differ only in the casing of the suffix, matching FieldNames: BrandId to BrandID,
    ''' ProductGroupId to ProductGroupID, Tce to TCE, PackrunId to PackrunID and DespatchId to
    ''' DespatchID. For example, a MemberInfo named "Tce" returns "TCE".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        ' Only m.Name is read, so any member with a matching name gets the mapping, whatever type
        ' declares it; a Nothing m fails on this access before any case is tested.
        Select Case m.Name
            Case "PalletId"
                Return "PalletId"
            Case "CountOfPacks"
                Return "CountOfPacks"
            Case "FairTrade"
                Return "FairTrade"
            Case "GradeId"
                Return "GradeId"
            ' First of the five cases whose column name differs from the property name in casing;
            ' each returned string must stay equal to the matching FieldNames constant and to the
            ' SELECT column, or the filter and the query name different columns.
            Case "BrandId"
                Return "BrandID"
            Case "ProduceId"
                Return "ProduceId"
            Case "HandlingUnitId"
                Return "HandlingUnitId"
            Case "ProductId"
                Return "ProductId"
            Case "VarietyId"
                Return "VarietyId"
            Case "ItemBrandId"
                Return "ItemBrandId"
            Case "FruitLabelId"
                Return "FruitLabelId"
            Case "PackTypeId"
                Return "PackTypeId"
            Case "ProductGroupId"
                Return "ProductGroupID"
            Case "ProductSizeId"
                Return "ProductSizeId"
            Case "GrowingMethodId"
                Return "GrowingMethodId"
            Case "FruitPerPack"
                Return "FruitPerPack"
            Case "Tce"
                Return "TCE"
            Case "WeightOfPacks"
                Return "WeightOfPacks"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "PackedOnDate"
                Return "PackedOnDate"
            Case "PackrunId"
                Return "PackrunID"
            Case "MarketerId"
                Return "MarketerId"
            Case "SupplierId"
                Return "SupplierId"
            Case "SubVarietyId"
                Return "SubVarietyId"
            Case "DespatchId"
                Return "DespatchID"
            ' Any name not listed throws NotSupportedException naming the member, including the
            ' plural list setters such as PalletIds and the date range methods, so a new column
            ' needs its own Case here.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region "ToString"

    ''' <summary>
    ''' Uses the runtime type, so it returns "vw_DespatchCostCalculation" for this class and the
    ''' subclass name for any derived class; no row or filter data is included.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.GetType.Name

    End Function

#End Region

#Region "TABLE_NAME & TableName() FUNCTION"

    ''' <summary>
    ''' View name passed as the first argument to every SetFilter, GetFilterValue and SetDateRange
    ''' call in FilterArguments; the SELECT strings spell the same name with the dbo schema prefix
    ''' instead of using this constant.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchCostCalculation"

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

#Region "ListAsDataTable"

    ''' <summary>
    ''' Returns all 25 view columns for the rows matching filterArgs. The WHERE text comes from
    ''' CreateWhereFromArrayList, and CreateCommand builds the command from the fixed SELECT plus
    ''' empty ORDER BY and GROUP BY parts. ExecuteDataTable supplies the rows. Both data calls
    ''' receive the constructor's system arguments and transaction, and column positions in the
    ''' result follow ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' This column list and its order define the DataTable layout. ListAsDataTableColumnIndex,
        ' FieldNames.ToArray and FieldNames.OpenRecordSelect list the same 25 columns in the same
        ' order, so adding, removing or reordering a column means changing all four together.
        Dim selectString As String = "SELECT  dbo.vw_DespatchCostCalculation.PalletId, dbo.vw_DespatchCostCalculation.CountOfPacks, dbo.vw_DespatchCostCalculation.FairTrade, dbo.vw_DespatchCostCalculation.GradeId, dbo.vw_DespatchCostCalculation.BrandID, dbo.vw_DespatchCostCalculation.ProduceId, dbo.vw_DespatchCostCalculation.HandlingUnitId, dbo.vw_DespatchCostCalculation.ProductId, dbo.vw_DespatchCostCalculation.VarietyId, dbo.vw_DespatchCostCalculation.ItemBrandId, dbo.vw_DespatchCostCalculation.FruitLabelId, dbo.vw_DespatchCostCalculation.PackTypeId, dbo.vw_DespatchCostCalculation.ProductGroupID, dbo.vw_DespatchCostCalculation.ProductSizeId, dbo.vw_DespatchCostCalculation.GrowingMethodId, dbo.vw_DespatchCostCalculation.FruitPerPack, dbo.vw_DespatchCostCalculation.TCE, dbo.vw_DespatchCostCalculation.WeightOfPacks, dbo.vw_DespatchCostCalculation.HarvestDate, dbo.vw_DespatchCostCalculation.PackedOnDate, dbo.vw_DespatchCostCalculation.PackrunID, dbo.vw_DespatchCostCalculation.MarketerId, dbo.vw_DespatchCostCalculation.SupplierId, dbo.vw_DespatchCostCalculation.SubVarietyId, dbo.vw_DespatchCostCalculation.DespatchID FROM dbo.vw_DespatchCostCalculation"

        ' Passed to CreateCommand as an empty string; nothing in this method asks for a row order.
        Dim orderByStmt As String = String.Empty
        ' Also empty, so this method asks for no grouping and each view row is returned on its
        ' own.
        Dim groupByStmt As String = String.Empty

        ' Built before the Try, so an exception while building the WHERE text reaches the caller
        ' with its own type, unlike failures in command creation or execution below.
        Dim whereStmt As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try

            ' CreateCommand receives the filter arguments as well as the finished WHERE text; the
            ' Using also disposes the command if ExecuteDataTable throws, before the Catch runs.
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectString, whereStmt, orderByStmt, groupByStmt)

                ' The command is disposed when Return leaves the Using block, after the
                ' table has been filled.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

            End Using

        Catch ex As Exception
            ' Any failure from CreateCommand or ExecuteDataTable becomes a plain Exception
            ' carrying only the message text, so callers see type Exception with no inner
            ' exception and cannot catch a provider-specific type from this method.
            Throw New Exception(ex.Message)
        End Try

    End Function

#Region "FilterArguments CLASS"

    ''' <summary>
    ''' Filter holder passed to ListAsDataTable. Each scalar property reads and writes one filter
    ''' entry keyed by TABLE_NAME and a FieldNames constant, through the inherited GetFilterValue
    ''' and SetFilter. The optional arithOperator defaults to "=" and goes to SetFilter with the
    ''' value. For example, setting GradeId("&gt;=") = 3 calls SetFilter with "GradeId",
    ''' DbType.Int32, 3 and "&gt;=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Contructors"

        ''' <summary>
        ''' Empty; any set-up comes from the base constructor, which runs implicitly.
        ''' </summary>
        Public Sub New()

        End Sub

#End Region

#Region "Field filter Properties"

        ''' <summary>
        ''' Only PalletId carries the DisplayName and RadPropertyKey attributes; the key pairs the
        ''' view name with the PalletId column.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey("vw_DespatchCostCalculation", "PalletId")> _
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and looks the value up by table and field name
                ' only, passing 0 as the last argument to match the Integer type.
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only: it sends a list of ids for the PalletId column to the list overload of
        ''' SetFilter, plus two extra strings equal to the property name. With no getter, the list
        ''' cannot be read back through this property.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' CountOfPacks has no list variant, so it can only be filtered by a single value and an
        ''' operator.
        ''' </summary>
        Public Property CountOfPacks(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.CountOfPacks, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.CountOfPacks, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filter sent as DbType.Boolean; the getter passes False as its last argument.
        ''' </summary>
        Public Property FairTrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.FairTrade, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.FairTrade, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ''' <summary>
        ''' The property is named BrandId, but FieldNames.BrandId holds "BrandID", and that column
        ''' name is what the filter is keyed on.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.BrandId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.BrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property ItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ItemBrandId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ItemBrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ItemBrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ItemBrandId, DbType.Int32, value, arithOperator, "ItemBrandIds", "ItemBrandIds")
            End Set
        End Property

        Public Property FruitLabelId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.FruitLabelId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.FruitLabelId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FruitLabelIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.FruitLabelId, DbType.Int32, value, arithOperator, "FruitLabelIds", "FruitLabelIds")
            End Set
        End Property

        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PackTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Likewise, FieldNames.ProductGroupId holds "ProductGroupID", so the filter is keyed on
        ''' that spelling.
        ''' </summary>
        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProductGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProductGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProductSizeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.GrowingMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property

        ''' <summary>
        ''' FruitPerPack, Tce and WeightOfPacks have no list setter and accept only a single value
        ''' with an operator.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keyed on the column "TCE" from FieldNames and sent as DbType.Decimal, with Decimal.Zero
        ''' as the getter's last argument.
        ''' </summary>
        Public Property Tce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.Tce, Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.Tce, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property WeightOfPacks(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.WeightOfPacks, Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.WeightOfPacks, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single date filter sent as DbType.DateTime; the getter passes DateTime.MinValue as its
        ''' last argument.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.HarvestDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both dates to the inherited SetDateRange under the HarvestDate column instead of
        ''' calling SetFilter. They go in the order given, with no check here that fromDate precedes
        ''' toDate.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PackedOnDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same as HarvestDateRangeSet, but for the PackedOnDate column.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Keyed on the column "PackrunID" from FieldNames, which differs in casing from the
        ''' property name.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.MarketerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.MarketerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property MarketerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.MarketerId, DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.SubVarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.SubVarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SubVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.SubVarietyId, DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Keyed on the column "DespatchID" from FieldNames; the DespatchIds setter below uses the
        ''' same column for a list of ids.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, Vw_DespatchCostCalculation.FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

#End Region

    End Class

#End Region

    ''' <summary>
    ''' Defines constants for each field name
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Each constant's value is the column name exactly as spelled in the SELECT, and the
        ''' filters use these values rather than the constant names, so BrandId holds "BrandID".
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        Public Const CountOfPacks As String = "CountOfPacks"
        Public Const FairTrade As String = "FairTrade"
        Public Const GradeId As String = "GradeId"
        Public Const BrandId As String = "BrandID"
        Public Const ProduceId As String = "ProduceId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const ProductId As String = "ProductId"
        Public Const VarietyId As String = "VarietyId"
        Public Const ItemBrandId As String = "ItemBrandId"
        Public Const FruitLabelId As String = "FruitLabelId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Tce As String = "TCE"
        Public Const WeightOfPacks As String = "WeightOfPacks"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const PackrunId As String = "PackrunID"
        Public Const MarketerId As String = "MarketerId"
        Public Const SupplierId As String = "SupplierId"
        Public Const SubVarietyId As String = "SubVarietyId"
        Public Const DespatchId As String = "DespatchID"
        ''' <summary>
        ''' Same 25 columns in the same order as the SELECT in ListAsDataTable, but with unqualified
        ''' column names and no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, CountOfPacks, FairTrade, GradeId, BrandID, ProduceId, HandlingUnitId, ProductId, VarietyId, ItemBrandId, FruitLabelId, PackTypeId, ProductGroupID, ProductSizeId, GrowingMethodId, FruitPerPack, TCE, WeightOfPacks, HarvestDate, PackedOnDate, PackrunID, MarketerId, SupplierId, SubVarietyId, DespatchID FROM dbo.vw_DespatchCostCalculation"

        ''' <summary>
        ''' Builds a new array on each call with the 25 column names in SELECT order, so index i
        ''' names the column at ListAsDataTableColumnIndex value i; for example, ToArray()(16) is
        ''' "TCE".
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return New String() {PalletId, _
            CountOfPacks, _
            FairTrade, _
            GradeId, _
            BrandId, _
            ProduceId, _
            HandlingUnitId, _
            ProductId, _
            VarietyId, _
            ItemBrandId, _
            FruitLabelId, _
            PackTypeId, _
            ProductGroupId, _
            ProductSizeId, _
            GrowingMethodId, _
            FruitPerPack, _
            Tce, _
            WeightOfPacks, _
            HarvestDate, _
            PackedOnDate, _
            PackrunId, _
            MarketerId, _
            SupplierId, _
            SubVarietyId, _
            DespatchId}

        End Function


    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the table from ListAsDataTable, 0 through 24 in
    ''' SELECT order; for example, Tce = 16 is the TCE column. The values must move with any change
    ''' to the SELECT list.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        CountOfPacks = 1
        FairTrade = 2
        GradeId = 3
        BrandId = 4
        ProduceId = 5
        HandlingUnitId = 6
        ProductId = 7
        VarietyId = 8
        ItemBrandId = 9
        FruitLabelId = 10
        PackTypeId = 11
        ProductGroupId = 12
        ProductSizeId = 13
        GrowingMethodId = 14
        FruitPerPack = 15
        Tce = 16
        WeightOfPacks = 17
        HarvestDate = 18
        PackedOnDate = 19
        PackrunId = 20
        MarketerId = 21
        SupplierId = 22
        SubVarietyId = 23
        DespatchId = 24
    End Enum

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Stores the system arguments and transaction for later ListAsDataTable calls without checking
    ''' or using them, so any problem with either first surfaces when ListAsDataTable runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

#End Region

End Class
' ReSharper restore All
