' Queries a database view of sales board rows and shapes the results into DataTables for display.
' ListAsDataTable runs a straight SELECT over the view, with the WHERE built from an
' IFilterArguments whose typed FilterArguments properties record one filter per column and
' operator. ListAsDataTableForSalesBoard builds its own SQL batch of common table expressions and
' five UNION ALL branches, one per row category. It then pads missing categories, adds layout
' rows, derives Available rows through AddAvailable and merges per-order rows fetched from
' vw_SalesBoardOrderData. Both query methods depend on the system arguments and transaction
' captured by the constructor, and GetPropertysFieldName, FieldNames and
' ListAsDataTableColumnIndex list the same 25 view columns in the same order.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Instances carry no row data of their own; they hold only the two connection settings given to
''' the constructor, so one instance can run several queries against the same transaction.
''' </summary>
<DataContract()>
Public Class vw_SalesBoardDailyData

#Region " Private vars "
  ''' <summary>
  ''' Handed unchanged to every Data helper call and to the vw_SalesBoardOrderData instance built
  ''' for the order detail rows, so it must be set before either query method runs.
  ''' </summary>
  Private mSysArgs As ISystemArguments
''' <summary>
''' Passed to the Data helpers of both query methods; the constructor accepts Nothing, and the order
''' detail query in ListAsDataTableForSalesBoard is built with Nothing rather than with this value.
''' </summary>
Private mdbTransaction As DbTransaction
#End Region

#Region " Public Vars " 
''' <summary>
''' Used as the first argument of every SetFilter and GetFilterValue call in FilterArguments, so
''' each stored filter is keyed by this name together with the column name; TableName returns the
''' same string.
''' </summary>
Public Const TABLE_NAME As String = "vw_SalesBoardDailyData"
#End Region

#Region " Properties "
  ''' <summary>
  ''' Maps a member's name to the view column that a filter expression should use. Every supported
  ''' name maps to itself, so the Select Case works as a whitelist of the 25 view columns rather
  ''' than as a renaming table; a member whose Name is Units returns Units.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
Select Case m.Name
  Case "Status"
    Return "Status"
  Case "Units"
    Return "Units"
  Case "GradeCode"
    Return "GradeCode"
  Case "GradeDescription"
    Return "GradeDescription"
  Case "HandlingUnitCode"
    Return "HandlingUnitCode"
  Case "HandlingUnitDescription"
    Return "HandlingUnitDescription"
  Case "PackTypeCode"
    Return "PackTypeCode"
  Case "PackTypeDescription"
    Return "PackTypeDescription"
  Case "ProductSizeCode"
    Return "ProductSizeCode"
  Case "ProductSizeDescription"
    Return "ProductSizeDescription"
  Case "BrandCode"
    Return "BrandCode"
  Case "BrandDescription"
    Return "BrandDescription"
  Case "ItemBrandCode"
    Return "ItemBrandCode"
  Case "ItemBrandDescription"
    Return "ItemBrandDescription"
  Case "VarietyCode"
    Return "VarietyCode"
  Case "VarietyDescription"
    Return "VarietyDescription"
  Case "ProductCode"
    Return "ProductCode"
  Case "ProductDescription"
    Return "ProductDescription"
  Case "ProductColourCode"
    Return "ProductColourCode"
  Case "ProductColourDescription"
    Return "ProductColourDescription"
  Case "ProduceCode"
    Return "ProduceCode"
  Case "ProduceDescription"
    Return "ProduceDescription"
  Case "FacilityId"
    Return "FacilityId"
  Case "FacilityCode"
    Return "FacilityCode"
  Case "FacilityDescription"
    Return "FacilityDescription"
  ' Any other member name ends up here, including FacilityIds from FilterArguments and TableName,
  ' so a column added to the view needs a new Case before filter expressions can refer to it.
  Case Else
    Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
End Select
End Function
#End Region


#Region " Default overrides "
''' <summary>
''' Returns only the runtime type name, so two instances print the same text whatever settings they
''' hold.
''' </summary>
Public Overrides Function ToString() As String
Return Me.GetType.Name
End Function
#End Region

#Region " Table Name "
''' <summary>
''' Instance accessor over the shared TABLE_NAME constant; it reads no instance state.
''' </summary>
Public ReadOnly Property TableName() As String
Get
  Return TABLE_NAME
End Get
End Property
#End Region

#Region " Data Fields "

''' <summary>
''' Zero-based positions of the columns returned by ListAsDataTable, in SELECT order: Status is 0,
''' Units 1, FacilityId 22 and FacilityDescription 24. The sales board table from
''' ListAsDataTableForSalesBoard begins with five extra columns, so these positions do not apply to
''' it, and AddAvailable uses literal indices of its own.
''' </summary>
Public Enum ListAsDataTableColumnIndex
  Status
  Units
  GradeCode
  GradeDescription
  HandlingUnitCode
  HandlingUnitDescription
  PackTypeCode
  PackTypeDescription
  ProductSizeCode
  ProductSizeDescription
  BrandCode
  BrandDescription
  ItemBrandCode
  ItemBrandDescription
  VarietyCode
  VarietyDescription
  ProductCode
  ProductDescription
  ProductColourCode
  ProductColourDescription
  ProduceCode
  ProduceDescription
  FacilityId
  FacilityCode
  FacilityDescription
End Enum

''' <summary>
''' String constants naming each view column, for callers that index DataRow columns or build
''' filters by name; the constants follow the same order as ListAsDataTableColumnIndex.
''' </summary>
Public Class FieldNames

Public Const Status As String = "Status"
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
''' Unqualified SELECT over the view that lists the same 25 columns in enum order, with no WHERE,
''' GROUP BY or ORDER BY appended.
''' </summary>
Public Const OpenRecordSelect As String = _
"SELECT  Status, Units, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, " & _
"PackTypeCode, PackTypeDescription, ProductSizeCode, ProductSizeDescription, BrandCode, BrandDescription, " & _
"ItemBrandCode, ItemBrandDescription, VarietyCode, VarietyDescription, ProductCode, ProductDescription, " & _
"ProductColourCode, ProductColourDescription, ProduceCode, ProduceDescription, FacilityId, FacilityCode, " & _
"FacilityDescription FROM dbo.vw_SalesBoardDailyData"


''' <summary>
''' Builds a new array of the 25 column names in enum order on each call, so element i matches
''' ListAsDataTableColumnIndex value i (element 1 is Units). A caller can change the returned array
''' without affecting the constants.
''' </summary>
Public Shared Function ToArray() As String()
  Return New String() _
  { _
      Status, _
      Units, _
      GradeCode, _
      GradeDescription, _
      HandlingUnitCode, _
      HandlingUnitDescription, _
      PackTypeCode, _
      PackTypeDescription, _
      ProductSizeCode, _
      ProductSizeDescription, _
      BrandCode, _
      BrandDescription, _
      ItemBrandCode, _
      ItemBrandDescription, _
      VarietyCode, _
      VarietyDescription, _
      ProductCode, _
      ProductDescription, _
      ProductColourCode, _
      ProductColourDescription, _
      ProduceCode, _
      ProduceDescription, _
      FacilityId, _
      FacilityCode, _
      FacilityDescription _
  }
End Function

End Class

#End Region

#Region " Filter Arguments "

''' <summary>
''' Typed filter holder for this view. Each property takes an optional comparison operator as its
''' index argument, defaulting to =, stores the value through SetFilter with the matching DbType,
''' and reads it back through GetFilterValue with a default for the column. For example,
''' args.Units("&gt;") = 10D hands &gt; as the operator and 10 as the value for the Units column.
''' </summary>
Public Class FilterArguments
  Inherits BaseFilterArguments

  ''' <summary>
  ''' The DisplayName and RadPropertyKey values are passed through as written; no code in this class
  ''' reads them.
  ''' </summary>
  <DisplayName("False")>
  <RadPropertyKey("vw_SalesBoardDailyData", "Status")>
  Public Property Status(Optional arithOperator As String = "=") As String
    Get
      ' The third argument is the default handed to GetFilterValue: string columns use an empty
      ' string, Units uses 0D and FacilityId uses 0.
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "Status", "")
    End Get
    Set(value As String)
      ' AnsiString is used for every text column in this class, so these values go out as
      ' non-Unicode string parameters, and the operator is forwarded unchanged.
      SetFilter(TABLE_NAME, "Status", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  ''' <summary>
  ''' Units is the only decimal filter; it is sent as DbType.Decimal and read back with a 0D
  ''' default.
  ''' </summary>
  Public Property Units(Optional arithOperator As String = "=") As Decimal
    Get
      Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Units", 0D)
    End Get
    Set(value As Decimal)
      SetFilter(TABLE_NAME, "Units", DbType.Decimal, value, arithOperator)
    End Set
  End Property

  ''' <summary>
  ''' The code and description properties from here on follow the Status pattern exactly: AnsiString
  ''' on write, an empty-string default on read, and the column name repeated as a literal that must
  ''' match the view.
  ''' </summary>
  Public Property GradeCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property GradeDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property PackTypeCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property BrandCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property BrandDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ItemBrandCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ItemBrandCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ItemBrandCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ItemBrandDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ItemBrandDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ItemBrandDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property VarietyCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property VarietyDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ProductCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ProductDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ProductColourCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductColourCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ProductColourCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ProductColourDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductColourDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ProductColourDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ProduceCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property ProduceDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  ''' <summary>
  ''' FacilityId is the only integer filter; it goes out as Int32 and reads back with a default of
  ''' 0.
  ''' </summary>
  Public Property FacilityId(Optional arithOperator As String = "=") As Integer
    Get
      Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
    End Get
    Set(value As Integer)
      SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
    End Set
  End Property

  ''' <summary>
  ''' Write-only list form of the FacilityId filter. It targets the same FacilityId column as Int32
  ''' but hands the whole list to a SetFilter overload that also takes FacilityIds twice as extra
  ''' names. GetPropertysFieldName has no Case for FacilityIds.
  ''' </summary>
  Public WriteOnly Property FacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
    Set(value As List(Of Integer))
      SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
    End Set
  End Property

  Public Property FacilityCode(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

  Public Property FacilityDescription(Optional arithOperator As String = "=") As String
    Get
      Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
    End Get
    Set(value As String)
      SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property

End Class

#End Region

#Region " ListAsDataTable "

''' <summary>
''' Fetch the rows from the database returning them as a DataTable
''' </summary>
''' <param name="filterArgs">The filter arguments to select the data by</param>
''' <returns>A DataTable</returns>
Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

  ' Variable to hold the ORDER BY clause
  Dim orderBy As String = String.Empty
  ' Left empty like orderBy, so CreateCommand receives empty GROUP BY and ORDER BY text for this
  ' query.
  Dim groupBy As String = String.Empty
  ' Each column is qualified with dbo.vw_SalesBoardDailyData and listed in
  ' ListAsDataTableColumnIndex order, so the returned DataTable can be indexed with that enum;
  ' changing this list means changing the enum, FieldNames and GetPropertysFieldName together.
  Dim sql As String = "SELECT  dbo.vw_SalesBoardDailyData.Status, dbo.vw_SalesBoardDailyData.Units, " & _
    "dbo.vw_SalesBoardDailyData.GradeCode, dbo.vw_SalesBoardDailyData.GradeDescription, " & _
    "dbo.vw_SalesBoardDailyData.HandlingUnitCode, dbo.vw_SalesBoardDailyData.HandlingUnitDescription, " & _
    "dbo.vw_SalesBoardDailyData.PackTypeCode, dbo.vw_SalesBoardDailyData.PackTypeDescription, " & _
    "dbo.vw_SalesBoardDailyData.ProductSizeCode, dbo.vw_SalesBoardDailyData.ProductSizeDescription, " & _
    "dbo.vw_SalesBoardDailyData.BrandCode, dbo.vw_SalesBoardDailyData.BrandDescription, " & _
    "dbo.vw_SalesBoardDailyData.ItemBrandCode, dbo.vw_SalesBoardDailyData.ItemBrandDescription, " & _
    "dbo.vw_SalesBoardDailyData.VarietyCode, dbo.vw_SalesBoardDailyData.VarietyDescription, " & _
    "dbo.vw_SalesBoardDailyData.ProductCode, dbo.vw_SalesBoardDailyData.ProductDescription, " & _
    "dbo.vw_SalesBoardDailyData.ProductColourCode, dbo.vw_SalesBoardDailyData.ProductColourDescription, " & _
    "dbo.vw_SalesBoardDailyData.ProduceCode, dbo.vw_SalesBoardDailyData.ProduceDescription, " & _
    "dbo.vw_SalesBoardDailyData.FacilityId, dbo.vw_SalesBoardDailyData.FacilityCode, " & _
    "dbo.vw_SalesBoardDailyData.FacilityDescription FROM dbo.vw_SalesBoardDailyData"

  ' Create the where clause from the array list
  Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

  ' The WHERE text built from filterArgs and the same filterArgs object both go to CreateCommand,
  ' and ExecuteDataTable runs the resulting command with mSysArgs and mdbTransaction.
  Try
    ' The Using block disposes the command once ExecuteDataTable has returned the filled table,
    ' and also when it throws.
    Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, orderBy, groupBy)
      Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
    End Using

  Catch ex As Exception
    ' Rethrows as a plain Exception carrying only the message text, so callers see neither the
    ' original exception type nor an inner exception, and a catch for a specific database
    ' exception type will not match here.
    Throw New Exception(ex.Message)

  End Try

End Function

#End Region

''' <summary>
''' Stores the connection settings that every query method reads; nothing is opened or checked here.
''' </summary>
Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
  With Me
    .mSysArgs = sysArgs
    .mdbTransaction = transaction
  End With
End Sub
''' <summary>
''' Builds the full sales board table. The product lists and the InwardsProduct flag become SQL
''' fragments reused in several branches, the facility list becomes a comma list, and the date range
''' becomes text bounds. The batch yields Packed, Instore, Allocated, Despatched and Committed rows
''' with SortField 1 to 5. Placeholders then make sure each category exists, layout rows with
''' SortField 0, 7, 8 and 9 are added, Available rows with SortField 6 are derived, and order detail
''' rows are merged in. facilityIds, seasonIds and each product list must not be Nothing, because
''' each is enumerated or has Count read.
''' </summary>
Public Function ListAsDataTableForSalesBoard(filterArgs As FilterArguments, fromDespatchDate As Date, toDespatchDate As Date, _
                                             facilityIds As List(Of Integer),
                                             customerIds As List(Of Integer),
                                             customerGroupIds As List(Of Integer),
                                             orderStatusIds As List(Of Integer),
                                             GradeIds As List(Of Integer),
                                             BrandIds As List(Of Integer),
                                             HandlingUnitIds As List(Of Integer),
                                             PacktypeIds As List(Of Integer),
                                             ProduceIds As List(Of Integer),
                                             ProductColourIds As List(Of Integer),
                                             ProductGroupIds As List(Of Integer),
                                             ProductSizeIds As List(Of Integer),
                                             VarietyIds As List(Of Integer),
                                             LabelTypeIds As List(Of Integer),
                                             InwardsProduct As Integer,
                                             PalletIndicatorIds As List(Of Integer),
                                             seasonIds As List(Of Integer)) As DataTable

  ' Variable to hold the ORDER BY clause
  Dim orderBy As String = String.Empty
  ' groupBy, orderBy and the empty where below go to CreateCommand with filterArgs; the whole
  ' query text is built in sql, so this method adds no separate WHERE text.
  Dim groupBy As String = String.Empty
  Dim where As String = ""
  ' Collects facilityIds as a comma-separated list. It stays empty for an empty list, and every
  ' facility condition below is emitted only when it is non-empty, so an empty list means no
  ' facility restriction.
  Dim sCodes As String = ""

  ' Each product clause is empty for an empty list and otherwise an AND condition on the Product
  ' table with quoted values; GradeIds 3 and 7 give AND Product.GradeId IN ('3','7'). Because each
  ' clause starts with AND, it must follow an existing condition wherever it is placed.
  Dim GradeClause As String = If(GradeIds.Count > 0, String.Format(" AND Product.GradeId IN ('{0}')", String.Join("','", GradeIds)), "")
  Dim BrandClause As String = If(BrandIds.Count > 0, String.Format(" AND Product.BrandId IN ('{0}')", String.Join("','", BrandIds)), "")
  Dim HandlingUnitClause As String = If(HandlingUnitIds.Count > 0, String.Format(" AND Product.HandlingUnitId IN ('{0}')", String.Join("','", HandlingUnitIds)), "")
  Dim PacktypeClause As String = If(PacktypeIds.Count > 0, String.Format(" AND Product.PackTypeId IN ('{0}')", String.Join("','", PacktypeIds)), "")
  Dim ProduceClause As String = If(ProduceIds.Count > 0, String.Format(" AND Product.ProduceId IN ('{0}')", String.Join("','", ProduceIds)), "")
  Dim ProductColourClause As String = If(ProductColourIds.Count > 0, String.Format(" AND Product.ProductColourId IN ('{0}')", String.Join("','", ProductColourIds)), "")
  Dim ProductGroupClause As String = If(ProductGroupIds.Count > 0, String.Format(" AND Product.ProductGroupId IN ('{0}')", String.Join("','", ProductGroupIds)), "")
  Dim ProductSizeClause As String = If(ProductSizeIds.Count > 0, String.Format(" AND Product.ProductSizeId IN ('{0}')", String.Join("','", ProductSizeIds)), "")
  Dim VarietyClause As String = If(VarietyIds.Count > 0, String.Format(" AND Product.VarietyId IN ('{0}')", String.Join("','", VarietyIds)), "")
  Dim LabelTypeClause As String = If(LabelTypeIds.Count > 0, String.Format(" AND Product.LabelTypeId IN ('{0}')", String.Join("','", LabelTypeIds)), "")
  ' A value below 2 filters on that exact value, so 0 gives AND Product.InwardsProduct = 0 and 1
  ' gives = 1; a value of 2 or above adds nothing. The order detail rows take this flag through
  ' AddProductFilters instead.
  Dim InwardsProductClause As String = If(InwardsProduct < 2, String.Format(" AND Product.InwardsProduct = {0}", InwardsProduct), "")
  Dim palletIndicatorClause As String = String.Empty
  ' Unlike the other clauses, this one excludes: a pack is dropped when its pallet carries any of
  ' the listed indicators. It names Pallet.PalletId, so it is placed only in branches that join
  ' Pallet (Packed, Instore and Despatched). Ids 5 and 6 give NOT EXISTS over
  ' PalletToPalletIndicator with PalletIndicatorId IN (5,6).
  If PalletIndicatorIds.Count > 0 Then palletIndicatorClause = String.Format(" AND NOT EXISTS(SELECT * FROM PalletToPalletIndicator WHERE PalletIndicatorId IN ({0}) AND Pallet.PalletId = PalletToPalletIndicator.PalletId)", String.Join(",", PalletIndicatorIds))
  ' All product fragments joined in order. Empty lists add nothing, so with no product filters and
  ' InwardsProduct 2 this is an empty string. The same text is reused in the CTEs and in several
  ' branches, and it always refers to a table aliased Product.
  Dim Productclause = GradeClause + BrandClause + HandlingUnitClause + PacktypeClause + ProduceClause + ProductColourClause + ProductGroupClause + ProductSizeClause + VarietyClause + LabelTypeClause + InwardsProductClause

  ' facilityIds 4 and 9 produce the text 4,9. This list restricts Despatch.SourceFacilityId in
  ' cte_TodaysDespatches, Despatch_2 in cte_Allocated, Order_1 and Despatch_1 in cte_Despatched,
  ' Despatch_4 in the Despatched branch, and Facility.FacilityId in Packed and Instore.
  For Each facId In facilityIds
    If sCodes <> "" Then sCodes += ","
    sCodes += facId.ToString
  Next
  Dim DespatchDateFrom As Date
  ' A requested start that falls before Constants.EmptyDateValue is used as given; otherwise the
  ' lower bound becomes SqlDateTime.MinValue, the earliest value a SQL Server datetime accepts.
  ' DespatchDateFrom feeds cte_TodaysDespatches and the Allocated and Despatched ranges, while
  ' cte_Despatched uses fromDespatchDate directly.
  If fromDespatchDate.StartOfDay < Constants.EmptyDateValue.StartOfDay Then
    DespatchDateFrom = fromDespatchDate.StartOfDay
  Else
    DespatchDateFrom = SqlDateTime.MinValue.Value
  End If
  ' WHERE for cte_TodaysDespatches, filled in as {0} with Productclause appended. It keeps
  ' despatch dates from DespatchDateFrom up to the day after toDespatchDate, order lines whose
  ' DeletedDate is later than the server's current time, and IsOrderedProduct = 0. The OrderId > 0
  ' test appears only when facilities are given.
  Dim whereTodaysNOTDespatched_Instore As String = " Where " & If(sCodes <> "", " [Order].OrderId > 0 AND Despatch.SourceFacilityId IN (" & sCodes & ") AND ", "") & _
                                    "Despatch.DespatchDate < ('" & Format(toDespatchDate.StartOfDay.AddDays(1), "yyyy-MM-dd") & "') " & _
                                   "AND Despatch.DespatchDate >= ('" & Format(DespatchDateFrom, "yyyy-MM-dd") & "') AND OrderLine.DeletedDate > GETDATE() AND OrderLine.IsOrderedProduct = 0 "
  Dim whereTodaysNOTDespatched_Despatched As String = If(sCodes <> "", " Despatch_2.SourceFacilityId IN (" & sCodes & ") AND ", "") & _
                                   "Despatch_2.DespatchDate < ('" & Format(toDespatchDate.StartOfDay.AddDays(1), "yyyy-MM-dd") & "') " & _
                                      "AND Despatch_2.DespatchDate >= ('" & Format(fromDespatchDate.StartOfDay, "yyyy-MM-dd") & "') "
  ' WHERE for cte_Despatched, filled in as {4}. Its start is fromDespatchDate, not
  ' DespatchDateFrom, so this bound is never widened. The Committed branch subtracts these
  ' despatched quantities per order and product from cte_TodaysDespatches, keeping one despatch id
  ' per order: 100 ordered and 30 despatched leave 70 committed.
  Dim whereTodaysNOTCommitted As String = " Where " & If(sCodes <> "", "  Order_1.OrderID > 0 AND Despatch_1.SourceFacilityId IN (" & sCodes & ") AND ", "") & _
                                   "Despatch_1.DespatchDate < ('" & Format(toDespatchDate.StartOfDay.AddDays(1), "yyyy-MM-dd") & "') " & _
                                   "AND Despatch_1.DespatchDate >= ('" & Format(fromDespatchDate.StartOfDay, "yyyy-MM-dd") & "') "
  ' Placed as {0} at the head of the Packed WHERE, which is why it ends in AND; Packed filters on
  ' the pack's own facility. Packed rows cover packs whose PackedOnDate falls on the server's
  ' current day, from midnight to the next midnight, whatever despatch range was asked for.
  Dim PackedAndInstoreWhere As String = If(sCodes <> "", " Facility.FacilityId IN (" & sCodes & ") AND ", "")
  ' Placed as {6} in the Instore HAVING, ahead of the PackStatusID test. It can sit in HAVING
  ' because Facility.FacilityId is one of that branch's GROUP BY columns, as are the Product
  ' columns used by Productclause in {7}.
  Dim AllocatedDespatchedCommittedWhere As String = If(sCodes <> "", "Facility.FacilityId IN (" & sCodes & ") AND ", "")

  ' toDate is an exclusive bound in cte_Allocated and in
  ' the Despatched branch.
  Dim toDate As String = Format(toDespatchDate.StartOfDay.AddDays(1), "yyyy-MM-dd")
  ' Lower bound paired with toDate. Both are yyyy-MM-dd text, so each bound is midnight of its
  ' day, and a one-day range covers despatches from that midnight to the next. Despatched rows
  ' also take their facility from the despatch source facility and keep only pallets whose
  ' PalletStatusId is 2, tested in HAVING.
  Dim fromDate As String = Format(DespatchDateFrom, "yyyy-MM-dd")
  ' Filters on Planting.SeasonId, so it is placed only in the branches that join Batch and
  ' Planting: Packed ({3}), Instore ({5}) and Despatched ({12}). Allocated and Committed rows
  ' ignore the season list. Unlike the product clauses the ids are not quoted, so seasons 2 and 3
  ' give IN (2,3).
  Dim seasonClause As String = If(seasonIds.Count > 0, String.Format(" AND Planting.SeasonId IN ({0}) ", String.Join(",", seasonIds)), "")
  ' Common table expressions used by the branches that follow. cte_TodaysDespatches sums ordered
  ' line quantity per order, product, facility and despatch. cte_Allocated counts packs allocated
  ' to a despatch but not yet in DespatchPack for it, per pallet. cte_Despatched totals despatched
  ' packs per order and product. cte_MostRecentDespatch gives one row per pack and despatch with
  ' that despatch's date. cte_PalletIndicators lists indicators whose type has IncludeInSalesBoard
  ' = 1, left joined so that pallets without one show N/A.
  Dim outstandingActivitySql As String = String.Format("
            With cte_TodaysDespatches As (
                Select
                    [Order].OrderID,
                    SUM(OrderLine.Quantity) As Quantity,
                    OrderLine.ProductID,
                    Despatch.SourceFacilityId As FacilityId,
                    Despatch.DespatchID
                FROM
                    [Order]
                    LEFT OUTER JOIN OrderLine On [Order].OrderID = OrderLine.OrderID
                    RIGHT OUTER JOIN Despatch On OrderLine.OrderID = Despatch.OrderID
                    INNER JOIN Product ON OrderLine.ProductId = Product.ProductId
                {0}
                GROUP BY
                    [Order].OrderID, OrderLine.ProductID, Despatch.SourceFacilityId, Despatch.DespatchID, Product.VarietyId, Product.BrandID, Product.HandlingUnitId, Product.PackTypeId, Product.GradeId, Product.ProduceId, Product.ProductColourId, Product.LabelTypeID, Product.ProductGroupID, Product.ProductSizeId
            ),
            cte_MostRecentDespatch AS (
                SELECT
                    MAX(Despatch_3.DespatchDate) AS DespatchDate, DespatchPack_2.PackId, DespatchPack_2.DespatchID
                FROM
                    DespatchPack AS DespatchPack_2
                    INNER JOIN Despatch AS Despatch_3 ON DespatchPack_2.DespatchId = Despatch_3.DespatchID
                GROUP BY DespatchPack_2.PackId, DespatchPack_2.DespatchID
            ),
            cte_Allocated As (
                Select
                    (CASE WHEN HandlingUnit.FillByWeight = 1 THEN SUM(Pack.Weight) ELSE COUNT(DISTINCT Pack.PackID) END) AS AllocatedQty,
                    Order_2.OrderID,
                    DespatchAllocatePack.ProductId,
                    Despatch_2.SourceFacilityId As FacilityId,
                    Pack.PalletID
                FROM
                    DespatchAllocatePack
                    INNER JOIN Despatch As Despatch_2 On DespatchAllocatePack.DespatchID = Despatch_2.DespatchID
                    INNER JOIN [Order] As Order_2 On Despatch_2.OrderID = Order_2.OrderID
                    INNER JOIN Product ON DespatchAllocatePack.ProductId = Product.ProductId
                    INNER JOIN dbo.HandlingUnit ON dbo.HandlingUnit.HandlingUnitId = Product.HandlingUnitId
		            INNER JOIN dbo.Pack ON dbo.Pack.PackId = DespatchAllocatePack.PackId
                WHERE
                    (
                        NOT EXISTS(
                            SELECT
                                DespatchPackId
                            FROM
                                DespatchPack AS dp
                            WHERE
                                (PackId = DespatchAllocatePack.PackID) AND (dp.DespatchId = DespatchAllocatePack.DespatchId)
                        )
                    )
                    AND (Despatch_2.DespatchDate < '{1}')
                    AND (Despatch_2.DespatchDate >= '{2}')
                    {3}
                GROUP BY
                    Order_2.OrderID, DespatchAllocatePack.ProductId, Despatch_2.SourceFacilityId, Product.VarietyId, Product.BrandID, Product.HandlingUnitId, Product.PackTypeId, Product.GradeId, Product.ProduceId, Product.ProductColourId, Product.LabelTypeID, Product.ProductGroupID, Product.ProductSizeId,
                    HandlingUnit.FillByWeight, Pack.PalletID
            ),
            cte_Despatched As (
                Select
                    Order_1.OrderID,
                    (CASE WHEN HandlingUnit.FillByWeight = 1 THEN SUM(Pack.Weight) ELSE COUNT(DISTINCT Pack.PackId) END) As DespatchedQty,
                    DespatchPack.ProductId,
                    Despatch_1.SourceFacilityId As FacilityId
                FROM
                    DespatchPack
                    INNER JOIN Despatch As Despatch_1 On DespatchPack.DespatchId = Despatch_1.DespatchID
                    INNER JOIN [Order] As Order_1 On Despatch_1.OrderID = Order_1.OrderID
                    INNER JOIN Pack ON Pack.Packid = DespatchPack.PackId
                    INNER JOIN Product ON Pack.ProductId = Product.ProductId
                    INNER JOIN HandlingUnit ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId
                {4}
                GROUP BY
                    Order_1.OrderID,
                    DespatchPack.ProductId,
                    Despatch_1.SourceFacilityId,
                    HandlingUnit.FillByWeight
            ),
            cte_Instore As (
                Select
                    COUNT(DISTINCT PackID) As InstoreQty,
                    ProductID,
                    FacilityId
                FROM
                    Pack
                GROUP BY
                    PackStatusID,
                    ProductID,
                    FacilityId,
                    PalletID
                HAVING
                    (PackStatusID IN (1, 2, 11))
                    And (PalletID > 0)
            ),
            cte_PalletIndicators AS (
                SELECT DISTINCT
                    PalletToPalletIndicator.PalletId,
                    PalletIndicatorType.PalletIndicatorTypeCode,
                    PalletIndicatorType.PalletIndicatorTypeDescription,
                    PalletIndicator.PalletIndicatorCode,
                    PalletIndicator.PalletIndicatorDescription
                FROM PalletToPalletIndicator
                INNER JOIN PalletIndicator ON PalletIndicator.PalletIndicatorId = PalletToPalletIndicator.PalletIndicatorId
                INNER JOIN PalletIndicatorType ON PalletIndicatorType.PalletIndicatorTypeId = PalletIndicator.PalletIndicatorTypeId
                WHERE PalletIndicatorType.IncludeInSalesBoard = 1
            )
        ", whereTodaysNOTDespatched_Instore & Productclause, toDate, fromDate, If(sCodes <> "", " AND Despatch_2.SourceFacilityId IN (" & sCodes & ")", "") & Productclause, whereTodaysNOTCommitted)

  ' Five UNION ALL branches follow the CTEs, each tagged with a literal Order value and SortField
  ' 1 to 5, and all return the same column list because UNION ALL matches columns by position.
  ' Units is SUM(Weight) when the handling unit fills by weight and COUNT(DISTINCT PackID)
  ' otherwise, so three 10 kg packs give 30 or 3. A pallet with two included indicators appears in
  ' two groups. Slots {0} to {14} are filled, in order, from the argument list at the end.
  Dim sql As String = outstandingActivitySql & String.Format("

            SELECT
                '' as DespatchDate,
                1 AS SortField,
                '' as Status,
                '' as Customer,
                'Packed' AS [Order],
                (CASE WHEN HandlingUnit.FillByWeight = 1 THEN SUM(Pack.Weight) ELSE COUNT(DISTINCT Pack.PackID) END) AS Units,
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId,
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeCode, 'N/A') AS PalletIndicatorTypeCode,
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeDescription, 'N/A') AS PalletIndicatorTypeDescription,
                ISNULL(cte_PalletIndicators.PalletIndicatorCode, 'N/A') AS PalletIndicatorCode,
                ISNULL(cte_PalletIndicators.PalletIndicatorDescription, 'N/A') AS PalletIndicatorDescription
            FROM
                Variety
                INNER JOIN Product ON Variety.VarietyId = Product.VarietyId
                INNER JOIN Pack
                INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId
                INNER JOIN PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID ON Product.ProductId = Pack.ProductID
                INNER JOIN Brand ON Product.BrandID = Brand.BrandID
                INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
                INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
                INNER JOIN PackType ON Product.PackTypeId = PackType.PackTypeId
                INNER JOIN Grade ON Product.GradeId = Grade.GradeId
                INNER JOIN ItemBrand ON Product.ItemBrandId = ItemBrand.ItemBrandId
                INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId
                AND Product.ProduceId = Produce.ProduceId
                INNER JOIN ProductColour ON Product.ProductColourId = ProductColour.ProductColourId
                AND Product.ProductColourId = ProductColour.ProductColourId
                INNER JOIN Facility ON Pack.FacilityId = Facility.FacilityId
                INNER JOIN LabelType ON dbo.Product.LabelTypeID = dbo.LabelType.LabelTypeID
                INNER JOIN ProductGroup ON dbo.Product.ProductGroupID = dbo.ProductGroup.ProductGroupID
                INNER JOIN Batch ON Batch.BatchId = Pack.BatchId
                INNER JOIN Planting ON Planting.PlantingId = Batch.PlantingId
                LEFT OUTER JOIN cte_PalletIndicators ON cte_PalletIndicators.PalletId = Pack.PalletId
            WHERE
                {0}
                (
                    Pack.PackedOnDate >= DATEADD(DAY, DATEDIFF(day, 0, GETDATE()), 0)
                )
                AND (
                    Pack.PackedOnDate < DATEADD(DAY, DATEDIFF(day, 0, GETDATE()), 0) + 1
                )
                and pack.palletId > 0 {1}
                {2}
                {3}
            GROUP BY
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId,
                HandlingUnit.FillByWeight,
                Pallet.PalletId,
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeCode, 'N/A'),
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeDescription, 'N/A'),
                ISNULL(cte_PalletIndicators.PalletIndicatorCode, 'N/A'),
                ISNULL(cte_PalletIndicators.PalletIndicatorDescription, 'N/A')
            UNION All
            SELECT
                '' as DespatchDate,
                2 AS SortField,
                '' as Status,
                '' as Customer,
                'Instore' AS [Order],
                (CASE WHEN HandlingUnit.FillByWeight = 1 THEN SUM(Pack.Weight) ELSE COUNT(DISTINCT Pack.PackID) END) AS Units,
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId,
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeCode, 'N/A') AS PalletIndicatorTypeCode,
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeDescription, 'N/A') AS PalletIndicatorTypeDescription,
                ISNULL(cte_PalletIndicators.PalletIndicatorCode, 'N/A') AS PalletIndicatorCode,
                ISNULL(cte_PalletIndicators.PalletIndicatorDescription, 'N/A') AS PalletIndicatorDescription
            FROM
                Variety
                INNER JOIN Product ON Variety.VarietyId = Product.VarietyId
                INNER JOIN Pack
                INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId ON Product.ProductId = Pack.ProductID
                INNER JOIN Brand ON Product.BrandID = Brand.BrandID
                INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
                INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
                INNER JOIN PackType ON Product.PackTypeId = PackType.PackTypeId
                INNER JOIN Grade ON Product.GradeId = Grade.GradeId
                INNER JOIN ItemBrand ON Product.ItemBrandId = ItemBrand.ItemBrandId
                INNER JOIN ProductColour ON Product.ProductColourId = ProductColour.ProductColourId
                AND Product.ProductColourId = ProductColour.ProductColourId
                INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId
                AND Product.ProduceId = Produce.ProduceId
                INNER JOIN Facility ON Pack.FacilityId = Facility.FacilityId
                INNER JOIN LabelType ON dbo.Product.LabelTypeID = dbo.LabelType.LabelTypeID
                INNER JOIN ProductGroup ON dbo.Product.ProductGroupID = dbo.ProductGroup.ProductGroupID
                INNER JOIN Batch ON Batch.BatchId = Pack.BatchId
                INNER JOIN Planting ON Planting.PlantingId = Batch.PlantingId
                LEFT OUTER JOIN cte_PalletIndicators ON cte_PalletIndicators.PalletId = Pack.PalletId
            WHERE (Pack.PalletID > 0) {4} {5}
            GROUP BY
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.GradeId,
                Pack.PackStatusID,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId,
                Grade.gradeId,
                HandlingUnit.FillByWeight,
                Pallet.PalletId,
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeCode, 'N/A'),
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeDescription, 'N/A'),
                ISNULL(cte_PalletIndicators.PalletIndicatorCode, 'N/A'),
                ISNULL(cte_PalletIndicators.PalletIndicatorDescription, 'N/A')
            HAVING
                {6}
                (PackStatusID IN (1, 2, 11))
                {7}
            UNION All
            SELECT
                '' as DespatchDate,
                3 AS SortField,
                '' as Status,
                '' as Customer,
                'Allocated' AS [Order],
                SUM(ISNULL(cte_Allocated_1.AllocatedQty, 0)) AS Units,
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId,
                'N/A' AS PalletIndicatorTypeCode,
                'N/A' AS PalletIndicatorTypeDescription,
                'N/A' AS PalletIndicatorCode,
                'N/A' AS PalletIndicatorDescription
            FROM
                cte_Allocated AS cte_Allocated_1
                INNER JOIN Product ON Product.ProductId = cte_Allocated_1.ProductId
                INNER JOIN Grade ON Product.GradeId = Grade.GradeId
                INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
                INNER JOIN PackType ON Product.PackTypeId = PackType.PackTypeId
                INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
                INNER JOIN Brand ON Product.BrandID = Brand.BrandID
                INNER JOIN ItemBrand ON Product.ItemBrandId = ItemBrand.ItemBrandId
                INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId
                INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId
                INNER JOIN ProductColour ON Product.ProductColourId = ProductColour.ProductColourId
                INNER JOIN Facility ON cte_Allocated_1.FacilityId = Facility.FacilityId
                INNER JOIN LabelType ON dbo.Product.LabelTypeID = dbo.LabelType.LabelTypeID
                INNER JOIN ProductGroup ON dbo.Product.ProductGroupID = dbo.ProductGroup.ProductGroupID
            GROUP BY
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId,
                cte_Allocated_1.PalletId
            UNION All


            SELECT
                '' as DespatchDate,
                4 AS SortField,
                '' as Status,
                '' as Customer,
                'Despatched' AS [Order],
                (CASE WHEN HandlingUnit.FillByWeight = 1 THEN SUM(Pack_1.Weight) ELSE COUNT(DISTINCT Pack_1.PackID) END) AS Units,
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId,
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeCode, 'N/A') AS PalletIndicatorTypeCode,
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeDescription, 'N/A') AS PalletIndicatorTypeDescription,
                ISNULL(cte_PalletIndicators.PalletIndicatorCode, 'N/A') AS PalletIndicatorCode,
                ISNULL(cte_PalletIndicators.PalletIndicatorDescription, 'N/A') AS PalletIndicatorDescription
            FROM
                Variety
                INNER JOIN Product ON Variety.VarietyId = Product.VarietyId
                INNER JOIN Pack AS Pack_1
                INNER JOIN Pallet ON Pack_1.PalletID = Pallet.PalletId ON Product.ProductId = Pack_1.ProductID
                INNER JOIN Brand ON Product.BrandID = Brand.BrandID
                INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
                INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
                INNER JOIN PackType ON Product.PackTypeId = PackType.PackTypeId
                INNER JOIN Grade ON Product.GradeId = Grade.GradeId
                INNER JOIN ItemBrand ON Product.ItemBrandId = ItemBrand.ItemBrandId
                INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId
                AND Product.ProduceId = Produce.ProduceId
                INNER JOIN ProductColour ON Product.ProductColourId = ProductColour.ProductColourId
                AND Product.ProductColourId = ProductColour.ProductColourId
                INNER JOIN cte_MostRecentDespatch ON cte_MostRecentDespatch.packid = pack_1.packid
                INNER JOIN DespatchPack AS DespatchPack_3 ON Pack_1.PackID = DespatchPack_3.PackId AND cte_MostRecentDespatch.DespatchID = DespatchPack_3.DespatchID
                INNER JOIN Despatch AS Despatch_4 ON DespatchPack_3.DespatchId = Despatch_4.DespatchID
                INNER JOIN Facility ON Despatch_4.SourceFacilityId = Facility.FacilityId
                INNER JOIN LabelType ON dbo.Product.LabelTypeID = dbo.LabelType.LabelTypeID
                INNER JOIN ProductGroup ON dbo.Product.ProductGroupID = dbo.ProductGroup.ProductGroupID
                INNER JOIN Batch ON Batch.BatchId = Pack_1.BatchId
                INNER JOIN Planting ON Planting.PlantingId = Batch.PlantingId
                LEFT OUTER JOIN cte_PalletIndicators ON cte_PalletIndicators.PalletId = Pack_1.PalletId
            WHERE
                (
	            cte_MostRecentDespatch.DespatchDate >= '{8}' AND cte_MostRecentDespatch.DespatchDate < '{9}'
                {10}  {11} {12}
            )
            GROUP BY
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Pallet.PalletStatusId,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId,
                HandlingUnit.FillByWeight,
                Pallet.PalletId,
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeCode, 'N/A'),
                ISNULL(cte_PalletIndicators.PalletIndicatorTypeDescription, 'N/A'),
                ISNULL(cte_PalletIndicators.PalletIndicatorCode, 'N/A'),
                ISNULL(cte_PalletIndicators.PalletIndicatorDescription, 'N/A')
            HAVING
                (Pallet.PalletStatusId = 2)
                {13}
            UNION All
            SELECT
                '' as DespatchDate,
                5 AS SortField,
                '' as Status,
                '' as Customer,
                'Committed' AS [Order],
                SUM(
                    ISNULL(cte_TodaysDespatches_1.Quantity, 0) - ISNULL(cte_Despatched_1.DespatchedQty, 0)
                ) AS Units,
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId,
                'N/A' AS PalletIndicatorTypeCode,
                'N/A' AS PalletIndicatorTypeDescription,
                'N/A' AS PalletIndicatorCode,
                'N/A' AS PalletIndicatorDescription
            FROM
                cte_TodaysDespatches AS cte_TodaysDespatches_1 FULL
                OUTER JOIN cte_Despatched AS cte_Despatched_1 ON cte_TodaysDespatches_1.ProductID = cte_Despatched_1.ProductId
                AND cte_Despatched_1.OrderID = cte_TodaysDespatches_1.OrderID
                INNER JOIN Product ON Product.ProductId = ISNULL(
                    cte_TodaysDespatches_1.ProductID,
                    cte_Despatched_1.ProductId
                )
                INNER JOIN Grade ON Product.GradeId = Grade.GradeId
                INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
                INNER JOIN PackType ON Product.PackTypeId = PackType.PackTypeId
                INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId
                INNER JOIN Brand ON Product.BrandID = Brand.BrandID
                INNER JOIN ItemBrand ON Product.ItemBrandId = ItemBrand.ItemBrandId
                INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId
                INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId
                INNER JOIN ProductColour ON Product.ProductColourId = ProductColour.ProductColourId
                INNER JOIN Facility ON ISNULL(
                    cte_TodaysDespatches_1.FacilityId,
                    cte_Despatched_1.FacilityId
                ) = Facility.FacilityId
                INNER JOIN LabelType ON dbo.Product.LabelTypeID = dbo.LabelType.LabelTypeID
                INNER JOIN ProductGroup ON dbo.Product.ProductGroupID = dbo.ProductGroup.ProductGroupID
            WHERE
                cte_TodaysDespatches_1.despatchid = (
                    select
                        top(1) ctd.despatchid
                    from
                        cte_TodaysDespatches as ctd
                    where
                        ctd.OrderId = cte_TodaysDespatches_1.OrderId
                )
                {14}
            GROUP BY
                Grade.GradeCode,
                Grade.GradeDescription,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                PackType.PackTypeCode,
                PackType.PackTypeDescription,
                ProductSize.ProductSizeCode,
                ProductSize.ProductSizeDescription,
                Brand.BrandCode,
                Brand.BrandDescription,
                ItemBrand.ItemBrandCode,
                ItemBrand.ItemBrandDescription,
                Variety.VarietyCode,
                Variety.VarietyDescription,
                Product.ProductCode,
                Product.ProductDescription,
                Product.InwardsProduct,
                ProductColour.ProductColourCode,
                ProductColour.ProductColourDescription,
                Produce.ProduceCode,
                Produce.ProduceDescription,
                Facility.FacilityId,
                Facility.FacilityCode,
                Facility.FacilityDescription,
                LabelType.LabelTypeDescription,
                ProductGroup.ProductGroupCode,
                ProductGroup.ProductGroupDescription,
                Product.VarietyId,
                Product.BrandID,
                Product.HandlingUnitId,
                Product.PackTypeId,
                Product.GradeId,
                Product.ProduceId,
                Product.ProductColourId,
                Product.LabelTypeID,
                Product.ProductGroupID,
                Product.ProductSizeId
		", PackedAndInstoreWhere, Productclause, palletIndicatorClause, seasonClause, palletIndicatorClause, seasonClause, AllocatedDespatchedCommittedWhere, Productclause, fromDate, toDate, If(sCodes <> "", " AND Despatch_4.SourceFacilityId IN (" & sCodes & ")", "") & Productclause, palletIndicatorClause, seasonClause, Productclause, Productclause)

  ' Same pattern as ListAsDataTable: the command is disposed on exit, and any failure in this
  ' block, including the order detail query, is rethrown as a plain Exception with only the
  ' original message.
  Try
    ' The finished sql goes to CreateCommand together with filterArgs and the empty where; the
    ' text built above draws only on the other method arguments.
    Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, orderBy, groupBy)
      cmd.CommandTimeout = 60  ' 60 seconds
      ' At this point dt holds only the category rows from the batch; every row after this is
      ' added in memory, and nothing below writes dt back to the database.
      Dim dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      ' When a category returned no rows, a placeholder with only Order and SortField set is added
      ' so that all five category lines are present; its Units and product columns stay DBNull.
      If dt.AsEnumerable.Where(Function(x) x.NzStr("Order") = "Packed").Count <= 0 Then
        Dim dr = dt.NewRow
        dr("Order") = "Packed"
        dr("SortField") = 1
        dt.Rows.Add(dr)
      End If
      ' Same rule for Instore; when this placeholder is used, AddAvailable sees a row whose
      ' ProductCode is DBNull.
      If dt.AsEnumerable.Where(Function(x) x.NzStr("Order") = "Instore").Count <= 0 Then
        Dim dr = dt.NewRow
        dr("Order") = "Instore"
        dr("SortField") = 2
        dt.Rows.Add(dr)
      End If
      If dt.AsEnumerable.Where(Function(x) x.NzStr("Order") = "Allocated").Count <= 0 Then
        Dim dr = dt.NewRow
        dr("Order") = "Allocated"
        dr("SortField") = 3
        dt.Rows.Add(dr)
      End If
      ' Placeholders reuse the SortField values of their SQL branches, so they sort with the
      ' category they stand for.
      If dt.AsEnumerable.Where(Function(x) x.NzStr("Order") = "Despatched").Count <= 0 Then
        Dim dr = dt.NewRow
        dr("Order") = "Despatched"
        dr("SortField") = 4
        dt.Rows.Add(dr)
      End If
      ' A Committed placeholder has no product code, so AddAvailable's second pass skips it and it
      ' yields no negative Available row.
      If dt.AsEnumerable.Where(Function(x) x.NzStr("Order") = "Committed").Count <= 0 Then
        Dim dr = dt.NewRow
        dr("Order") = "Committed"
        dr("SortField") = 5
        dt.Rows.Add(dr)
      End If

      ' Four layout rows: a Status row at SortField 0 above the categories, two blank spacer rows
      ' at 7 and 8 after the Available rows at 6, and a heading row at 9 whose text labels the
      ' DespatchDate, Status, Customer and Order columns.
      Dim row As DataRow = dt.NewRow
      Dim blankRow As DataRow = dt.NewRow
      Dim blankRow1 As DataRow = dt.NewRow
      Dim rowheading As DataRow = dt.NewRow
      ' The Status and heading rows carry Order values other than Instore or Committed, so
      ' AddAvailable's queries pass over them, and their Units stay DBNull.
      row("Order") = "Status"
      rowheading("DespatchDate") = "Despatch Date"
      rowheading("Status") = "Status"
      rowheading("Customer") = "Customer"
      rowheading("Order") = "Order"
      row("SortField") = 0
      blankRow("SortField") = 7
      blankRow1("SortField") = 8
      rowheading("SortField") = 9
      dt.Rows.Add(row)
      dt.Rows.Add(blankRow)
      dt.Rows.Add(blankRow1)
      dt.Rows.Add(rowheading)

      ' Order detail filters are built separately on vw_SalesBoardOrderData.FilterArguments. The
      ' date range uses the raw from and to dates rather than DespatchDateFrom, and the facility,
      ' customer, customer group and order status lists are set even when they are empty.
      Dim DespatchOrderDetailArgs = New vw_SalesBoardOrderData.FilterArguments
      DespatchOrderDetailArgs.SetDateRange("vw_SalesBoardOrderData", "DespatchDate", fromDespatchDate, toDespatchDate)
      DespatchOrderDetailArgs.FacilityIds("=") = facilityIds
      DespatchOrderDetailArgs.CustomerIds("=") = customerIds
      DespatchOrderDetailArgs.CustomerGroupIds("=") = customerGroupIds
      DespatchOrderDetailArgs.OrderStatusIds("=") = orderStatusIds

      ' Product filters are copied only for non-empty lists, so an empty list leaves the order
      ' detail query unrestricted on that attribute.
      AddProductFilters(DespatchOrderDetailArgs, GradeIds, BrandIds, HandlingUnitIds, PacktypeIds, ProduceIds, ProductColourIds, ProductGroupIds, ProductSizeIds, VarietyIds, LabelTypeIds, InwardsProduct, PalletIndicatorIds)
      ' AddAvailable runs before the merge below, so it sees only the Instore and Committed rows
      ' from this batch and none of the order detail rows.
      AddAvailable(dt)

      ' This query runs on its own instance, built with Nothing as the transaction instead of
      ' mdbTransaction.
      Dim dtDespatchOrderDetails = New vw_SalesBoardOrderData(mSysArgs, Nothing).ListAsDataTable(DespatchOrderDetailArgs)
      ' Merge adds the order detail rows to dt and, by default, adds to dt's schema any columns
      ' found only in the order data table.
      dt.Merge(dtDespatchOrderDetails)
      Return dt
    End Using

  Catch ex As Exception
    Throw New Exception(ex.Message)

  End Try

End Function

''' <summary>
''' Copies the board's product filters onto the order detail filter arguments, always with = as the
''' operator, and turns the integer InwardsProduct flag into a Boolean filter.
''' </summary>
Private Sub AddProductFilters(ByRef orderArgs As vw_SalesBoardOrderData.FilterArguments, _
                              gradeIds As List(Of Integer), _
                              brandIds As List(Of Integer), _
                              handlingUnitIds As List(Of Integer), _
                              packtypeIds As List(Of Integer), _
                              produceIds As List(Of Integer), _
                              productColourIds As List(Of Integer), _
                              productGroupIds As List(Of Integer), _
                              productSizeIds As List(Of Integer), _
                              varietyIds As List(Of Integer), _
                              labelTypeIds As List(Of Integer), _
                              inwardsProduct As Integer, _
                              palletIndicatorIds As List(Of Integer))
  If gradeIds.Count > 0 Then orderArgs.GradeIds("=") = gradeIds
  If brandIds.Count > 0 Then orderArgs.BrandIds("=") = brandIds
  If handlingUnitIds.Count > 0 Then orderArgs.HandlingUnitIds("=") = handlingUnitIds
  If packtypeIds.Count > 0 Then orderArgs.PackTypeIds("=") = packtypeIds
  If produceIds.Count > 0 Then orderArgs.ProduceIds("=") = produceIds
  If productColourIds.Count > 0 Then orderArgs.ProductColourIds("=") = productColourIds
  If productGroupIds.Count > 0 Then orderArgs.ProductGroupIds("=") = productGroupIds
  If productSizeIds.Count > 0 Then orderArgs.ProductSizeIds("=") = productSizeIds
  If varietyIds.Count > 0 Then orderArgs.VarietyIds("=") = varietyIds
  If labelTypeIds.Count > 0 Then orderArgs.LabelTypeIds("=") = labelTypeIds
  ' 2 means no InwardsProduct filter; 1 sets True, and any other value, such as 0, sets False.
  If inwardsProduct <> 2 Then
    If inwardsProduct = 1 Then
      orderArgs.InwardsProduct("=") = True
    Else
      orderArgs.InwardsProduct("=") = False
    End If
  End If
End Sub

''' <summary>
''' Derives Available rows with SortField 6 from rows already in dt. For each facility and product
''' code among the Instore rows, Available is the summed Instore units minus the summed Committed
''' units for the same product and facility. For products committed at a facility with no Instore
''' rows there, Available is the committed total negated. New rows are collected in clones of dt and
''' merged back at the end, so dt does not change while its rows are being queried.
''' </summary>
Private Sub AddAvailable(ByRef dt As DataTable)
  ' These LINQ queries are deferred and are evaluated again over dt each time they are enumerated;
  ' dt itself changes only through the Merge calls at the end.
  Dim instorerows = From x In dt Where x.NzStr("Order") = "Instore"
  Dim allocatedRows = From x In dt Where x.NzStr("Order") = "Allocated"
  Dim committedRows = From x In dt Where x.NzStr("Order") = "Committed"
  ' Clone copies only the schema, so rows built from another row's ItemArray match its columns
  ' exactly.
  Dim availableInstoreRows As DataTable = dt.Clone
  ' Instore rows arrive one per pallet and indicator, so grouping by facility and then by product
  ' code folds them into one Available row per product per facility.
  For Each g In instorerows.GroupBy(Function(x) x.NzInt("FacilityId"))
    For Each pr In g.GroupBy(Function(y) (y.NzStr("ProductCode")))

      ' The first row of the group supplies every descriptive column; ItemArray returns a copy, so
      ' editing it leaves the Instore row untouched. The indices follow the batch's SELECT order:
      ' 1 is SortField, 4 Order, 5 Units, 20 ProductCode and 27 FacilityId.
      Dim dr = pr(0).ItemArray
      dr(1) = "6"           'Sortfield
      dr(4) = "Available"  'add new order type

      ' Pallets holding 40 and 60 units of one product at one facility give a starting value of
      ' 100.
      dr(5) = pr.Sum(Function(x) x.NzDec("Units"))
      ' Committed units for the same product and facility are then subtracted: with 30 committed,
      ' the 100 becomes 70, and the result goes negative when commitments exceed stock.
      If committedRows.Count > 0 Then
        If Not IsDBNull(dr(20)) AndAlso Not IsDBNull(dr(26)) Then
          ' Matches committed rows on the product code and facility id taken from positions 20 and
          ' 27 of the copied row; an Instore placeholder, whose product code is DBNull, skips this
          ' subtraction.
          Dim processRows = committedRows.AsEnumerable.Where(Function(x) x.NzStr("ProductCode") = CStr(dr(20)) And x.NzInt("FacilityId") = CInt(dr(27)))
          If processRows.Count > 0 Then
            dr(5) = CDec(dr(5)) - processRows.Sum(Function(x) x.NzDec("Units"))
          End If
        End If
      End If
      availableInstoreRows.Rows.Add(dr)
    Next

  Next
  Dim availableCommittedRows As DataTable = dt.Clone
  Dim availableAllocatedRows As DataTable = dt.Clone

  ' The second pass covers products committed at a facility where they have no Instore rows, which
  ' the first pass never reaches.
  For Each g In committedRows.GroupBy(Function(x) x.NzInt("FacilityId"))
    For Each pr In g.GroupBy(Function(y) (y.NzStr("ProductCode")))

      Dim gr As IEnumerable(Of DataRow) = (From z In instorerows Where z.NzInt("FacilityId") = g.Key And z.NzStr("ProductCode") = pr.Key)
      ' A group with an empty product code key is skipped, which covers the Committed placeholder
      ' row.
      If gr.Count = 0 AndAlso pr.Key <> "" Then
        Dim dr = pr(0).ItemArray
        dr(1) = "6"           'Sortfield
        dr(4) = "Available"  'add new order type

        ' With nothing in store, Available is the committed total negated: committed rows of 25
        ' and 15 give -40.
        dr(5) = pr.Sum(Function(x) x.NzDec("Units")) * -1
        availableCommittedRows.Rows.Add(dr)
      End If
    Next
  Next
  ' Merging only after both passes keeps the deferred Instore and Committed queries stable while
  ' they run, and appends the Available rows after the layout rows.
  dt.Merge(availableInstoreRows)
  dt.Merge(availableAllocatedRows)
  dt.Merge(availableCommittedRows)

End Sub
End Class
