' Reads rows of the database view dbo.vw_PurchaseOrderCostCalculation into a DataTable, narrowed
' by criteria that a caller builds up in the nested FilterArguments class. A caller constructs the
' class with system arguments and a database transaction, sets filter values on a FilterArguments
' instance through its properties, then passes that instance to ListAsDataTable. ListAsDataTable
' turns the filters into a WHERE clause and runs a fixed 28-column SELECT through shared command
' helpers, handing the stored arguments and transaction to both the command builder and the
' executor. GetPropertysFieldName, FieldNames and the column strings inside FilterArguments all
' spell the view's columns the same way, including the mixed-case PerTCE, BrandID and
' ProductGroupID. ListAsDataTableColumnIndex numbers the columns in the same order as the SELECT
' list.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces.Base
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.CoolstoreMap
Imports Torvovia.Interfaces

<DataContract()>
Public Class vw_PurchaseOrderCostCalculation

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction the query runs under, also set only by the constructor; every ListAsDataTable
    ''' call on this instance reuses it.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' Shared by the outer class and the nested FilterArguments, so each filter is registered
    ''' against the same view name that appears in the FROM clause.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PurchaseOrderCostCalculation"

    ''' <summary>
    ''' Maps a member of this view's model to the view column it stands for, for use in filter
    ''' expressions. Most names map to themselves, but three differ only in case: PerTce becomes
    ''' PerTCE, BrandId becomes BrandID and ProductGroupId becomes ProductGroupID. For example, a
    ''' MemberInfo whose Name is "BrandId" returns "BrandID", which matches the column in the SELECT
    ''' list.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim result As String
        ' There are 28 cases, one per column in the SELECT list. A member outside that set reaches
        ' Case Else and throws rather than returning a guessed name.
        Select Case m.Name
            Case "InwardsReceiptId"
                result = "InwardsReceiptId"
            Case "InwardsReceiptNumber"
                result = "InwardsReceiptNumber"
            Case "PalletId"
                result = "PalletId"
            Case "PalletNumber"
                result = "PalletNumber"
            Case "SourcePalletId"
                result = "SourcePalletId"
            Case "ProductDescription"
                result = "ProductDescription"
            Case "ProductId"
                result = "ProductId"
            Case "PerCount"
                result = "PerCount"
            ' The member name ends in "Tce" but the column is spelled "PerTCE". The same spelling
            ' is used by FieldNames.PerTce and by the FilterArguments.PerTce property.
            Case "PerTce"
                result = "PerTCE"
            Case "PalletTypeDescription"
                result = "PalletTypeDescription"
            Case "Units"
                result = "Units"
            Case "UnitWeight"
                result = "UnitWeight"
            Case "PalletWeight"
                result = "PalletWeight"
            Case "ProduceId"
                result = "ProduceId"
            Case "HandlingUnitId"
                result = "HandlingUnitId"
            Case "CountUnitsAtPalletLevel"
                result = "CountUnitsAtPalletLevel"
            ' The column is spelled "BrandID", matching FieldNames.BrandId and the string the
            ' BrandId and BrandIds filter setters pass.
            Case "BrandId"
                result = "BrandID"
            Case "GradeId"
                result = "GradeId"
            Case "GrowingMethodId"
                result = "GrowingMethodId"
            Case "PackTypeId"
                result = "PackTypeId"
            Case "VarietyId"
                result = "VarietyId"
            Case "HarvestDate"
                result = "HarvestDate"
            Case "PackedOnDate"
                result = "PackedOnDate"
            Case "ProductSizeId"
                result = "ProductSizeId"
            Case "ItemBrandId"
                result = "ItemBrandId"
            Case "FruitLabelId"
                result = "FruitLabelId"
            ' The column is spelled "ProductGroupID", as in FieldNames.ProductGroupId and the
            ' ProductGroupId and ProductGroupIds filter properties.
            Case "ProductGroupId"
                result = "ProductGroupID"
            Case "PurchaseOrderId"
                result = "PurchaseOrderId"
            ' For example, m.Name "Foo" lands here, and the exception message names "Foo" so the
            ' caller can see which member has no column mapping.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Returns the runtime type's name rather than TABLE_NAME. For this class the two strings are
    ''' the same, but a derived type would report its own name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to the shared TABLE_NAME constant.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the SQL from fixed text plus a WHERE clause derived from filterArgs, runs it and
    ''' returns the resulting DataTable. No ORDER BY or GROUP BY is supplied, so row order is
    ''' whatever the database returns. The query uses the instance's system arguments and
    ''' transaction, which must already be set by the constructor.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Stay empty for this view and are passed to CreateCommand as-is; they are the places
        ' where sorting or grouping would be introduced.
        Dim orderBy As String = String.Empty
        Dim whereText As String
        Dim groupBy As String = String.Empty

        ' Lists the 28 view columns, each qualified by dbo.vw_PurchaseOrderCostCalculation, in the
        ' order ListAsDataTableColumnIndex numbers them. For example, PerTCE is the ninth column,
        ' index 8. Adding, removing or reordering a column here also requires changing the enum,
        ' FieldNames, FieldNames.ToArray and GetPropertysFieldName to keep them aligned.
        Dim commandText As String = "SELECT  dbo.vw_PurchaseOrderCostCalculation.InwardsReceiptId, dbo.vw_PurchaseOrderCostCalculation.InwardsReceiptNumber, dbo.vw_PurchaseOrderCostCalculation.PalletId, dbo.vw_PurchaseOrderCostCalculation.PalletNumber, dbo.vw_PurchaseOrderCostCalculation.SourcePalletId, dbo.vw_PurchaseOrderCostCalculation.ProductDescription, dbo.vw_PurchaseOrderCostCalculation.ProductId, dbo.vw_PurchaseOrderCostCalculation.PerCount, dbo.vw_PurchaseOrderCostCalculation.PerTCE, dbo.vw_PurchaseOrderCostCalculation.PalletTypeDescription, dbo.vw_PurchaseOrderCostCalculation.Units, dbo.vw_PurchaseOrderCostCalculation.UnitWeight, dbo.vw_PurchaseOrderCostCalculation.PalletWeight, dbo.vw_PurchaseOrderCostCalculation.ProduceId, dbo.vw_PurchaseOrderCostCalculation.HandlingUnitId, dbo.vw_PurchaseOrderCostCalculation.CountUnitsAtPalletLevel, dbo.vw_PurchaseOrderCostCalculation.BrandID, dbo.vw_PurchaseOrderCostCalculation.GradeId, dbo.vw_PurchaseOrderCostCalculation.GrowingMethodId, dbo.vw_PurchaseOrderCostCalculation.PackTypeId, dbo.vw_PurchaseOrderCostCalculation.VarietyId, dbo.vw_PurchaseOrderCostCalculation.HarvestDate, dbo.vw_PurchaseOrderCostCalculation.PackedOnDate, dbo.vw_PurchaseOrderCostCalculation.ProductSizeId, dbo.vw_PurchaseOrderCostCalculation.ItemBrandId, dbo.vw_PurchaseOrderCostCalculation.FruitLabelId, dbo.vw_PurchaseOrderCostCalculation.ProductGroupID, dbo.vw_PurchaseOrderCostCalculation.PurchaseOrderId FROM dbo.vw_PurchaseOrderCostCalculation"

        ' Converts the filters collected in filterArgs into WHERE text before the command is
        ' built. It is called outside the Try, so an exception raised here is not rewrapped below.
        whereText = CreateWhereFromArrayList(filterArgs)

        Dim resultTable As DataTable
        Try
            ' The command is built from the base SELECT, the WHERE text and the empty ORDER BY and
            ' GROUP BY strings, together with filterArgs. The Using block disposes the command
            ' once the DataTable has been filled, including when ExecuteDataTable throws.
            Using cmd As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, commandText, whereText, orderBy, groupBy)
                resultTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' The result is returned by assigning it to the function name, a VB form equivalent to
            ' Return.
            ListAsDataTable = resultTable

        Catch ex As Exception
            ' A failure while building or executing the command reaches the caller as a plain
            ' Exception that carries the original message only. The original exception type and
            ' inner exception are not kept.
            Throw New Exception(ex.Message)
        End Try

    End Function

#Region "Filter"

    ''' <summary>
    ''' Names InwardsReceiptId as the type's default member. Each property here takes an optional
    ''' operator argument, so a caller writes a filter such as args.PalletId("&gt;=") = 100.
    ''' Omitting the argument, as in args.PalletId = 100, uses "=".
    ''' </summary>
    <Reflection.DefaultMember("InwardsReceiptId")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Write-only list form of the InwardsReceiptId filter. It registers the whole list against
        ''' the single InwardsReceiptId column and also passes "InwardsReceiptIds" twice as extra
        ''' names, which set it apart from the single-value filter on the same column.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property
        ''' <summary>
        ''' Among the properties here, only InwardsReceiptId carries these attributes.
        ''' </summary>
        <DisplayName("False"), RadPropertyKey("vw_PurchaseOrderCostCalculation", "InwardsReceiptId")>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Unlike the other getters, this one passes an explicit fallback of 0 to
                ' GetFilterValue. The arithOperator argument is not used when reading, so the
                ' value comes back whatever operator it was set with.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Registers the value against the view's InwardsReceiptId column as Int32 with the
                ' chosen operator, for CreateWhereFromArrayList to read when ListAsDataTable runs.
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text filters like this one are typed DbType.AnsiString, a non-Unicode string type,
        ''' rather than DbType.String.
        ''' </summary>
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Integer filters all follow this pattern: the getter reads back the stored value for the
        ''' column, and the setter registers it as DbType.Int32 with the given operator.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same shape as InwardsReceiptIds, but against PalletId. The list and single-value
        ''' properties name the same column, so a caller can filter either on one pallet or on a set
        ''' of pallets.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletNumber")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourcePalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SourcePalletId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SourcePalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SourcePalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SourcePalletId", DbType.Int32, value, arithOperator, "SourcePalletIds", "SourcePalletIds")
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId")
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
        Public Property PerCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PerCount")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PerCount", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The property is spelled PerTce but reads and writes the "PerTCE" column, matching the
        ''' SELECT list. The value is typed DbType.Decimal, the same as the UnitWeight and
        ''' PalletWeight filters.
        ''' </summary>
        Public Property PerTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PerTCE")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PerTCE", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletTypeDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Units")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Units", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property UnitWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "UnitWeight")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "UnitWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PalletWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PalletWeight")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PalletWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId")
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
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property
        ''' <summary>
        ''' The only Boolean filter, registered as DbType.Boolean. With the default "=" operator,
        ''' setting False asks for rows where the flag is false rather than removing the filter.
        ''' </summary>
        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "CountUnitsAtPalletLevel")
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "CountUnitsAtPalletLevel", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The column string is "BrandID", with a capital D, both when reading and when writing. It
        ''' must match the SELECT text and FieldNames.BrandId.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BrandID")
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
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GradeId")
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
        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GrowingMethodId")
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
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId")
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
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId")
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
        ''' <summary>
        ''' Single-date filter typed DbType.DateTime. For a span of dates, HarvestDateRangeSet below
        ''' passes both ends to SetDateRange in one call.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "HarvestDate")
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on HarvestDate through the inherited SetDateRange, so the caller
        ''' does not set two operator filters by hand. For example, HarvestDateRangeSet(d1, d2)
        ''' bounds HarvestDate by d1 and d2 in one call.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "PackedOnDate")
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper as HarvestDateRangeSet, applied to the PackedOnDate column.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId")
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
        Public Property ItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ItemBrandId")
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
        Public Property FruitLabelId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FruitLabelId")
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
        ''' Reads and writes the "ProductGroupID" column, so the same spelling is used both when
        ''' storing and when reading back the filter value.
        ''' </summary>
        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductGroupID")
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
        ''' Single-value filter on the purchase order. Setting it with the default operator limits
        ''' the result to rows whose PurchaseOrderId equals the value, for example PurchaseOrderId =
        ''' 42.
        ''' </summary>
        Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List counterpart of PurchaseOrderId. Like the other list properties it is write-only, so
        ''' a set list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property

    End Class

#End Region


    ''' <summary>
    ''' String constants for the 28 view columns. Callers can index a DataTable row or name a column
    ''' without retyping the literal, for example row(FieldNames.PerTce) for the "PerTCE" column.
    ''' </summary>
    Public Class FieldNames
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const SourcePalletId As String = "SourcePalletId"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductId As String = "ProductId"
        Public Const PerCount As String = "PerCount"
        ''' <summary>
        ''' The constant's name is PerTce but its value is "PerTCE"; BrandId and ProductGroupId
        ''' below follow the same pattern. Code that looks up columns by these values gets the
        ''' spelling the view uses.
        ''' </summary>
        Public Const PerTce As String = "PerTCE"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const Units As String = "Units"
        Public Const UnitWeight As String = "UnitWeight"
        Public Const PalletWeight As String = "PalletWeight"
        Public Const ProduceId As String = "ProduceId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const BrandId As String = "BrandID"
        Public Const GradeId As String = "GradeId"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const VarietyId As String = "VarietyId"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ItemBrandId As String = "ItemBrandId"
        Public Const FruitLabelId As String = "FruitLabelId"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        ''' <summary>
        ''' The same 28 columns as ListAsDataTable's query, in the same order but without the
        ''' view-name prefix. It also carries no WHERE clause, so running it unchanged would return
        ''' every row of the view.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, InwardsReceiptNumber, PalletId, PalletNumber, SourcePalletId, ProductDescription, ProductId, PerCount, PerTCE, PalletTypeDescription, Units, UnitWeight, PalletWeight, ProduceId, HandlingUnitId, CountUnitsAtPalletLevel, BrandID, GradeId, GrowingMethodId, PackTypeId, VarietyId, HarvestDate, PackedOnDate, ProductSizeId, ItemBrandId, FruitLabelId, ProductGroupID, PurchaseOrderId FROM dbo.vw_PurchaseOrderCostCalculation"
        ''' <summary>
        ''' Returns the constants in SELECT order, so ToArray()(i) names the column that
        ''' ListAsDataTableColumnIndex value i refers to. For example, index 16 is "BrandID". A new
        ''' array is built on each call, so changing the returned array leaves the constants
        ''' unchanged.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {InwardsReceiptId, InwardsReceiptNumber, PalletId, PalletNumber, SourcePalletId, ProductDescription, ProductId, PerCount, PerTce, PalletTypeDescription, Units, UnitWeight, PalletWeight, ProduceId, HandlingUnitId, CountUnitsAtPalletLevel, BrandId, GradeId, GrowingMethodId, PackTypeId, VarietyId, HarvestDate, PackedOnDate, ProductSizeId, ItemBrandId, FruitLabelId, ProductGroupId, PurchaseOrderId}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's SELECT list, running from
    ''' InwardsReceiptId = 0 to PurchaseOrderId = 27. Use them to read a row by position, for
    ''' example row(ListAsDataTableColumnIndex.Units) reads column 10. They match the query only
    ''' while the member order here follows the SELECT list exactly.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        InwardsReceiptId
        InwardsReceiptNumber
        PalletId
        PalletNumber
        SourcePalletId
        ProductDescription
        ProductId
        PerCount
        ''' <summary>
        ''' Value 8, the position of the PerTCE column in the query.
        ''' </summary>
        PerTce
        PalletTypeDescription
        Units
        UnitWeight
        PalletWeight
        ProduceId
        HandlingUnitId
        CountUnitsAtPalletLevel
        BrandId
        GradeId
        GrowingMethodId
        PackTypeId
        VarietyId
        HarvestDate
        PackedOnDate
        ProductSizeId
        ItemBrandId
        FruitLabelId
        ProductGroupId
        PurchaseOrderId
    End Enum

    ''' <summary>
    ''' Stores the system arguments and transaction that every later ListAsDataTable call on this
    ''' instance will pass to CreateCommand and ExecuteDataTable. No other member changes them, so
    ''' one instance stays bound to the transaction it was built with.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
