' Reads pallet summary rows for inwards receipts from the database view named by TABLE_NAME. It
' returns them either as per-pallet lists or as aggregates per planting. Callers fill the nested
' FilterArguments, and each query method turns it into WHERE text through
' CreateWhereFromArrayList. That text goes with SELECT and GROUP BY text to CreateCommand and
' ExecuteDataTable, all under the system arguments and transaction given to the constructor.
' Application registry settings read on each call choose batch grouping, which weight column is
' used and whether pallet indicator columns are added. FieldNames, GetPropertysFieldName and
' ListAsDataTableColumnIndex tie property names to the view's column names, several of which
' contain spaces.
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports Torvovia.Interfaces

''' <summary>
''' An instance holds no row data; it only carries the system arguments and transaction that the
''' query methods use.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class vw_ReceiptPalletSummaryOriginals

#Region "Class Variables"

  ''' <summary>
  ''' Passed to every registry lookup, to command creation and execution, and to the pallet
  ''' indicator helper.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Supplied by the caller and never committed or disposed here, so every query runs inside
  ''' whatever transaction the caller owns.
  ''' </summary>
  Private mdbTransaction As DbTransaction
  ''' <summary>
  ''' Used as the table key for every filter entry that FilterArguments stores.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_ReceiptPalletSummaryOriginals"

#End Region

#Region "Class Functions"

  ''' <summary>
  ''' Maps a property's member name to the view column it filters on. Most names pass through
  ''' unchanged, but PalletNumber becomes "Pallet Number" and PalletTypeId becomes "PalletTypeID".
  ''' Any member not listed throws NotSupportedException, so a new column needs a case here as well
  ''' as in FieldNames.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

    Select Case m.Name
      Case "InwardsReceiptId" : Return "InwardsReceiptId"
      Case "PalletId" : Return "PalletId"
      Case "PalletNumber" : Return "Pallet Number"
      Case "MixedMaterial" : Return "Mixed Material"
      Case "Product" : Return "Product"
      Case "PalletType" : Return "Pallet Type"
      Case "Variety" : Return "Variety"
      Case "Packs" : Return "Packs"
      Case "Batch" : Return "Batch"
      Case "PlantingId" : Return "PlantingId"
      Case "UnitWeight" : Return "Unit Weight"
      Case "PickRate" : Return "Pick Rate"
      Case "Grade" : Return "Grade"
      Case "Brand" : Return "Brand"
      Case "HandlingUnit" : Return "Handling Unit"
      Case "Size" : Return "Size"
      Case "PackType" : Return "Pack Type"
      Case "GrowingMethod" : Return "Growing Method"
      Case "Count" : Return "Count"
      Case "PackWeight" : Return "Pack Weight"
      Case "ProductId" : Return "ProductId"
      Case "PalletTypeId" : Return "PalletTypeID"
      Case "DeletedDate" : Return "DeletedDate"
      Case "SubVarietyCode" : Return "SubVarietyCode"
      Case Else
        Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Returns the type name, "vw_ReceiptPalletSummaryOriginals", rather than any row content.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function

  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Each property stores one filter keyed by TABLE_NAME and the view's column name. The optional
  ''' index argument is the comparison operator and defaults to "=". For example,
  ''' filterArgs.Packs("&gt;") = 10 stores a filter on the Packs column with "&gt;" and value 10.
  ''' </summary>
  Public Class FilterArguments : Inherits BaseFilterArguments

    Public Sub New()
      MyBase.New()
    End Sub

    <ComponentModel.DisplayName("False")>
    <RadPropertyKey("vw_ReceiptPalletSummaryOriginals", "InwardsReceiptId")>
    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Passes 0 as the fallback value to GetFilterValue.
        Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only list form of the InwardsReceiptId filter on the same column. It passes the extra
    ''' names "InwardsReceiptIds" to SetFilter alongside the list, so the whole list is handed over
    ''' as one filter entry.
    ''' </summary>
    Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
      End Set
    End Property

    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
      End Set
    End Property

    ''' <summary>
    ''' String columns are registered as DbType.AnsiString, and the key is the spaced column name,
    ''' matching GetPropertysFieldName.
    ''' </summary>
    Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Pallet Number", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Pallet Number", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Boolean filter on the spaced column "Mixed Material"; the getter falls back to False.
    ''' </summary>
    Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "Mixed Material", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "Mixed Material", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property Product(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Product", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Pallet Type", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Pallet Type", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Variety(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Variety", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Variety", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "Packs", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "Packs", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property Batch(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Batch", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Batch", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Filters the raw PlantingId column. ListAsPlantingSummary joins Planting on this column.
    ''' </summary>
    Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter on "Unit Weight". When apportioning is on, ListAsDataTable reports Pack
    ''' Weight under this name, but this filter still targets the view's real Unit Weight column.
    ''' </summary>
    Public Property UnitWeight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "Unit Weight", 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(TABLE_NAME, "Unit Weight", DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property PickRate(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Pick Rate", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Pick Rate", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Grade(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Grade", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Grade", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Brand(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Brand", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Brand", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Handling Unit", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Handling Unit", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Size(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Size", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Size", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PackType(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Pack Type", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Pack Type", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property GrowingMethod(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Growing Method", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "Growing Method", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Filters the view column named Count, an integer attribute of the row, not a row count.
    ''' </summary>
    Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "Count", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "Count", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The weight column that both query methods use instead of Unit Weight when a receipt weight
    ''' apportioning setting is on.
    ''' </summary>
    Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "Pack Weight", 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(TABLE_NAME, "Pack Weight", DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
      End Set
    End Property

    ''' <summary>
    ''' The key uses the view's spelling "PalletTypeID" with a capital D, the same spelling used in
    ''' FieldNames and the SQL.
    ''' </summary>
    Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
      End Set
    End Property

    ''' <summary>
    ''' Nothing for a Date is DateTime.MinValue, so that is the fallback passed to GetFilterValue.
    ''' </summary>
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets a from–to range on DeletedDate through SetDateRange instead of a single operator
    ''' comparison.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' String filter on SubVarietyCode, which both query methods select and group by.
    ''' </summary>
    Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Raw view column names, unbracketed, in the same order as ListAsDataTableColumnIndex.
  ''' </summary>
  Public Class FieldNames
    Public Const InwardsReceiptId As String = "InwardsReceiptId"
    Public Const PalletId As String = "PalletId"
    Public Const PalletNumber As String = "Pallet Number"
    Public Const MixedMaterial As String = "Mixed Material"
    Public Const Product As String = "Product"
    Public Const PalletType As String = "Pallet Type"
    Public Const Variety As String = "Variety"
    Public Const Packs As String = "Packs"
    Public Const Batch As String = "Batch"
    Public Const PlantingId As String = "PlantingId"
    Public Const UnitWeight As String = "Unit Weight"
    Public Const PickRate As String = "Pick Rate"
    Public Const Grade As String = "Grade"
    Public Const Brand As String = "Brand"
    Public Const HandlingUnit As String = "Handling Unit"
    Public Const Size As String = "Size"
    Public Const PackType As String = "Pack Type"
    Public Const GrowingMethod As String = "Growing Method"
    Public Const Count As String = "Count"
    Public Const PackWeight As String = "Pack Weight"
    Public Const ProductId As String = "ProductId"
    Public Const PalletTypeId As String = "PalletTypeID"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const SubVarietyCode As String = "SubVarietyCode"
    ''' <summary>
    ''' Names all 24 view columns in the same order as ToArray. Neither query method in this class
    ''' uses it.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, PalletId, Pallet Number, Mixed Material, Product, Pallet Type, Variety, Packs, Batch, PlantingId, Unit Weight, Pick Rate, Grade, Brand, Handling Unit, Size, Pack Type, Growing Method, Count, Pack Weight, ProductId, PalletTypeID, DeletedDate, SubVarietyCode FROM dbo.vw_ReceiptPalletSummaryOriginals"

    ''' <summary>
    ''' Returns the 24 column names in the order of ListAsDataTableColumnIndex, so index 2 is
    ''' "Pallet Number".
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {InwardsReceiptId, PalletId, PalletNumber, MixedMaterial, Product, PalletType, Variety, Packs, Batch, PlantingId, UnitWeight, PickRate, Grade, Brand, HandlingUnit, Size, PackType, GrowingMethod, Count, PackWeight, ProductId, PalletTypeId, DeletedDate, SubVarietyCode}
    End Function

  End Class

  ''' <summary>
  ''' Each value is the position of that column in FieldNames.ToArray and OpenRecordSelect, from
  ''' InwardsReceiptId at 0 to SubVarietyCode at 23.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer
    InwardsReceiptId = 0
    PalletId = 1
    PalletNumber = 2
    MixedMaterial = 3
    Product = 4
    PalletType = 5
    Variety = 6
    Packs = 7
    Batch = 8
    PlantingId = 9
    UnitWeight = 10
    PickRate = 11
    Grade = 12
    Brand = 13
    HandlingUnit = 14
    Size = 15
    PackType = 16
    GrowingMethod = 17
    Count = 18
    PackWeight = 19
    ProductId = 20
    PalletTypeId = 21
    DeletedDate = 22
    SubVarietyCode = 23
  End Enum

#End Region

#Region "Constructors"

  ''' <summary>
  ''' Only stores its arguments; no database work happens until a list method is called.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

#End Region

#Region "Public Functions"

  ''' <summary>
  ''' List the records matching the filter arguments and return the data as DataTable
  ''' </summary>
  ''' <param name="filterArgs">IFilterArguments - the filter arguments</param>
  ''' <returns>DataTable</returns>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    ' No ordering is set anywhere in this method, so an empty orderBy is always passed to
    ' CreateCommand.
    Dim orderBy As String = String.Empty
    Dim groupBy As String = String.Empty

    Dim sql As String = "SELECT  dbo.vw_ReceiptPalletSummaryOriginals.InwardsReceiptId, dbo.vw_ReceiptPalletSummaryOriginals.PalletId, dbo.vw_ReceiptPalletSummaryOriginals.[Pallet Number], dbo.vw_ReceiptPalletSummaryOriginals.[Mixed Material], dbo.vw_ReceiptPalletSummaryOriginals.Product, dbo.vw_ReceiptPalletSummaryOriginals.[Pallet Type], dbo.vw_ReceiptPalletSummaryOriginals.Variety, dbo.vw_ReceiptPalletSummaryOriginals.Packs, dbo.vw_ReceiptPalletSummaryOriginals.Batch, dbo.vw_ReceiptPalletSummaryOriginals.PlantingId, dbo.vw_ReceiptPalletSummaryOriginals.[Unit Weight], dbo.vw_ReceiptPalletSummaryOriginals.[Pick Rate], dbo.vw_ReceiptPalletSummaryOriginals.Grade, dbo.vw_ReceiptPalletSummaryOriginals.Brand, dbo.vw_ReceiptPalletSummaryOriginals.[Handling Unit], dbo.vw_ReceiptPalletSummaryOriginals.Size, dbo.vw_ReceiptPalletSummaryOriginals.[Pack Type], dbo.vw_ReceiptPalletSummaryOriginals.[Growing Method], dbo.vw_ReceiptPalletSummaryOriginals.Count, dbo.vw_ReceiptPalletSummaryOriginals.[Pack Weight], dbo.vw_ReceiptPalletSummaryOriginals.ProductId, dbo.vw_ReceiptPalletSummaryOriginals.PalletTypeID, dbo.vw_ReceiptPalletSummaryOriginals.DeletedDate, dbo.vw_ReceiptPalletSummaryOriginals.SubVarietyCode FROM dbo.vw_ReceiptPalletSummaryOriginals"
    ' WHERE is applied before any GROUP BY, so filters on columns this method does not select,
    ' such as Grade, still restrict the rows that are summed.
    Dim where As String = CreateWhereFromArrayList(filterArgs)

    ' When true, rows come back per view line with Batch and PlantingId and no GROUP BY. When
    ' false, Packs is summed per pallet and Batch and PlantingId are left out.
    Dim groupByBatch As Boolean = Registry.AppReg(mSysArgs).GroupInwardsReceiptPalletsByBatch

    ' True if either apportioning setting is on. ListAsPlantingSummary applies the same test.
    Dim applyWeightModification = Registry.AppReg(mSysArgs).ApportionReceiptWeight OrElse Registry.AppReg(mSysArgs).ApportionByGrossWeight

    ' If we have apportioned the weight then use the Pack Weight as the Unit of the pallet

    Dim columnUnitWeight As String = ", dbo.vw_ReceiptPalletSummaryOriginals.[Unit Weight]"

    ' The alias keeps the result column named "Unit Weight", so the TotalWeight loop and callers
    ' read one column name whichever weight is chosen.
    If applyWeightModification Then
      columnUnitWeight = ", dbo.vw_ReceiptPalletSummaryOriginals.[Pack Weight] AS [Unit Weight]"
    End If

    ' Example: a pallet with two lines of 30 and 20 packs that agree on every grouped column gives
    ' one row with Packs 50 when groupByBatch is false. When it is true, the same pallet gives two
    ' rows, each carrying its own Batch and PlantingId.
    sql = "SELECT  dbo.vw_ReceiptPalletSummaryOriginals.InwardsReceiptId, dbo.vw_ReceiptPalletSummaryOriginals.PalletId, dbo.vw_ReceiptPalletSummaryOriginals.[Pallet Number], dbo.vw_ReceiptPalletSummaryOriginals.[Mixed Material], dbo.vw_ReceiptPalletSummaryOriginals.Product, dbo.vw_ReceiptPalletSummaryOriginals.[Pallet Type], dbo.vw_ReceiptPalletSummaryOriginals.Variety, dbo.vw_ReceiptPalletSummaryOriginals.ProductId, dbo.vw_ReceiptPalletSummaryOriginals.PalletTypeID" &
    If(groupByBatch = False, ", SUM(dbo.vw_ReceiptPalletSummaryOriginals.Packs) AS Packs", ", dbo.vw_ReceiptPalletSummaryOriginals.Packs") &
    If(groupByBatch = False, String.Empty, ", dbo.vw_ReceiptPalletSummaryOriginals.Batch") &
    If(groupByBatch = False, String.Empty, ", dbo.vw_ReceiptPalletSummaryOriginals.PlantingId") &
    columnUnitWeight & ", dbo.vw_ReceiptPalletSummaryOriginals.[Pick Rate], dbo.vw_ReceiptPalletSummaryOriginals.SubVarietyCode FROM dbo.vw_ReceiptPalletSummaryOriginals"

    If groupByBatch = False Then
      ' Lists every non-aggregated selected column, plus both Unit Weight and Pack Weight, so the
      ' query is valid whichever weight column the SELECT uses. A column added to the SELECT must
      ' also be added here.
      groupBy = " GROUP BY dbo.vw_ReceiptPalletSummaryOriginals.PalletId, dbo.vw_ReceiptPalletSummaryOriginals.InwardsReceiptId, dbo.vw_ReceiptPalletSummaryOriginals.[Pallet Number], dbo.vw_ReceiptPalletSummaryOriginals.[Mixed Material], dbo.vw_ReceiptPalletSummaryOriginals.Product, dbo.vw_ReceiptPalletSummaryOriginals.[Pallet Type], dbo.vw_ReceiptPalletSummaryOriginals.Variety, dbo.vw_ReceiptPalletSummaryOriginals.[Unit Weight], dbo.vw_ReceiptPalletSummaryOriginals.[Pick Rate], dbo.vw_ReceiptPalletSummaryOriginals.[Pack Weight], dbo.vw_ReceiptPalletSummaryOriginals.ProductId, dbo.vw_ReceiptPalletSummaryOriginals.PalletTypeID, dbo.vw_ReceiptPalletSummaryOriginals.SubVarietyCode"
    End If

    Dim dt As DataTable
    Try
      ' where, orderBy and groupBy go to CreateCommand as separate parts. The Using block disposes
      ' the command once the table is filled.
      Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, orderBy, groupBy)
        dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using

      Dim totalweight As Decimal = 0
      ' DataColumnCollection.Add with only a name creates a String column, so TotalWeight holds
      ' the decimal as text.
      dt.Columns.Add("TotalWeight")
      For Each row As DataRow In dt.Rows
        ' Example: Packs 50 and Unit Weight 12.5 give 625. In grouped mode, Packs is already the
        ' pallet's summed total. A null Packs or Unit Weight makes CDec throw, and the catch below
        ' rethrows it.
        totalweight = CDec(row("Packs")) * CDec(row("Unit Weight"))
        row("TotalWeight") = totalweight
      Next

      ' Adds pallet indicator columns only when the setting is on. It is restricted to receipt
      ' indicator types and matches rows by the PalletId column.
      If Registry.AppReg(mSysArgs).UsePalletIndicators Then
        Dim o As New PalletIndicatorHelper.PalletIndicatorOptions With {.OnlyIncludeReceiptIndicatorTypes = True, .IncludeInPalletLists = True}
        Dim pih As New PalletIndicatorHelper(mSysArgs, mdbTransaction, o)
        pih.AddPalletIndicatorsToDataTable(dt, FieldNames.PalletId, "")
      End If

      Return dt
    Catch ex As Exception
      ' Callers receive a plain Exception carrying only the original message, so they cannot catch
      ' by the original exception type.
      Throw New Exception(ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Returns one row per planting code, receipt and set of product attributes. The inner join on
  ''' PlantingId leaves out view rows whose PlantingId has no matching Planting row.
  ''' </summary>
  Public Function ListAsPlantingSummary(ByVal filterArgs As IFilterArguments) As DataTable
    Dim orderBy As String = String.Empty
    Dim groupBy As String = String.Empty

    ' Example: lines of 30 packs at 12.5 and 20 packs at 10 in one group give Weight 375 + 200 =
    ' 575. Pack Weight replaces Unit Weight under the same apportioning test as ListAsDataTable.
    Dim columnWeight As String = ", SUM(dbo.vw_ReceiptPalletSummaryOriginals.[Unit Weight] * dbo.vw_ReceiptPalletSummaryOriginals.Packs) AS Weight"

    If Registry.AppReg(mSysArgs).ApportionReceiptWeight OrElse Registry.AppReg(mSysArgs).ApportionByGrossWeight Then
      columnWeight = ", SUM(dbo.vw_ReceiptPalletSummaryOriginals.[Pack Weight] * dbo.vw_ReceiptPalletSummaryOriginals.Packs) AS Weight"
    End If

    ' PackQty sums packs across the group, while PalletQty counts each PalletId once even when a
    ' pallet has several lines in the same group.
    Dim sql As String = "SELECT dbo.Planting.PlantingCode AS Planting, dbo.vw_ReceiptPalletSummaryOriginals.Product, dbo.vw_ReceiptPalletSummaryOriginals.[Pallet Type] AS PalletType, dbo.vw_ReceiptPalletSummaryOriginals.Variety, dbo.vw_ReceiptPalletSummaryOriginals.[Pick Rate] AS PickRate, dbo.vw_ReceiptPalletSummaryOriginals.Grade, dbo.vw_ReceiptPalletSummaryOriginals.Size, dbo.vw_ReceiptPalletSummaryOriginals.Brand, dbo.vw_ReceiptPalletSummaryOriginals.[Growing Method], dbo.vw_ReceiptPalletSummaryOriginals.[Pack Type], dbo.vw_ReceiptPalletSummaryOriginals.[Count], dbo.vw_ReceiptPalletSummaryOriginals.[Handling Unit], SUM(dbo.vw_ReceiptPalletSummaryOriginals.Packs) AS PackQty, dbo.vw_ReceiptPalletSummaryOriginals.SubVarietyCode, COUNT(DISTINCT dbo.vw_ReceiptPalletSummaryOriginals.PalletId) AS PalletQty" & columnWeight & ", dbo.vw_ReceiptPalletSummaryOriginals.InwardsReceiptId FROM dbo.vw_ReceiptPalletSummaryOriginals INNER JOIN dbo.Planting ON dbo.vw_ReceiptPalletSummaryOriginals.PlantingId = dbo.Planting.PlantingId"
    Dim where As String = CreateWhereFromArrayList(filterArgs)
    ' Every non-aggregated column in the SELECT appears here, including InwardsReceiptId, so
    ' separate receipts never merge into one summary row.
    groupBy = "GROUP BY dbo.Planting.PlantingCode, dbo.vw_ReceiptPalletSummaryOriginals.Product, dbo.vw_ReceiptPalletSummaryOriginals.[Pallet Type], dbo.vw_ReceiptPalletSummaryOriginals.Variety, dbo.vw_ReceiptPalletSummaryOriginals.[Pick Rate], dbo.vw_ReceiptPalletSummaryOriginals.InwardsReceiptId, dbo.vw_ReceiptPalletSummaryOriginals.Grade, dbo.vw_ReceiptPalletSummaryOriginals.Size, dbo.vw_ReceiptPalletSummaryOriginals.Brand, dbo.vw_ReceiptPalletSummaryOriginals.[Handling Unit], dbo.vw_ReceiptPalletSummaryOriginals.[Pack Type], dbo.vw_ReceiptPalletSummaryOriginals.[Count], dbo.vw_ReceiptPalletSummaryOriginals.[Growing Method], dbo.vw_ReceiptPalletSummaryOriginals.SubVarietyCode"

    Dim dt As DataTable
    Try
      Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, orderBy, groupBy)
        dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using

      Return dt

    Catch ex As Exception
      ' Same rethrow as ListAsDataTable: only the message survives.
      Throw New Exception(ex.Message)
    End Try
  End Function

#End Region

End Class
