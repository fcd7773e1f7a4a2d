' Reads pallet rows for inwards receipts from the database view vw_ReceiptPalletSummary and
' returns them as DataTables. The class holds the caller's system arguments and transaction, and
' every query runs through them. FilterArguments builds the filter that becomes each query's WHERE
' clause, and FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName give three views of
' the same set of view column names. ListAsDataTable returns the pallet rows and then adds a
' summary row for each original pallet that the result does not already contain.
' ListAsPlantingSummary instead groups the rows by planting and pack attributes to give pack and
' pallet totals.
Imports System
Imports System.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Marked as a data contract, but it declares no data members of its own; instances are query
''' helpers bound to one set of system arguments and one transaction.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_ReceiptPalletSummary

   ''' <summary>
   ''' Passed to every CreateCommand and ExecuteDataTable call and to the registry lookup, so it
   ''' must be set through the constructor before any query method is used.
   ''' </summary>
   Dim mSysArgs As ISystemArguments
   ''' <summary>
   ''' Passed with every command so that reads join the caller's open transaction; it is only stored
   ''' here and is never committed or disposed by this class.
   ''' </summary>
   Dim mdbTransaction As Common.DbTransaction


#Region " Fields "

   ''' <summary>
   ''' Name of the database view; FilterArguments also passes it with every column when it records a
   ''' filter.
   ''' </summary>
   Public Const TABLE_NAME As String = "vw_ReceiptPalletSummary"
#End Region

   ''' <summary>
   ''' Maps a property name (the MemberInfo's Name) to the view column it filters on, so
   ''' property-based filter expressions can be turned into column names. Most names map to
   ''' themselves; the others gain the spaces used in the view, e.g. "PickRate" returns "Pick Rate".
   ''' These results must stay identical to the FieldNames constants.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
       Select Case m.Name
           Case "InwardsReceiptId"
               Return "InwardsReceiptId"
           Case "PalletId"
               Return "PalletId"
           Case "PalletNumber"
               Return "Pallet Number"
           Case "MixedMaterial"
               Return "Mixed Material"
           Case "Product"
               Return "Product"
           Case "PalletType"
               Return "Pallet Type"
           Case "Variety"
               Return "Variety"
           Case "PickRate"
               Return "Pick Rate"
           Case "Packs"
               Return "Packs"
           Case "Batch"
               Return "Batch"
           Case "PlantingId"
               Return "PlantingId"
           Case "UnitWeight"
               Return "Unit Weight"
           Case "SourcePalletId"
               Return "SourcePalletId"
           Case "OriginalPalletNumber"
               Return "Original Pallet Number"
           Case "OriginalPalletId"
               Return "Original Pallet Id"
           Case "RequiresPickRate"
               Return "RequiresPickRate"
           Case "PackType"
               Return "Pack Type"
           Case "Size"
               Return "Size"
           Case "Brand"
               Return "Brand"
           Case "HandlingUnit"
               Return "Handling Unit"
           Case "Grade"
               Return "Grade"
           Case "GrowingMethod"
               Return "Growing Method"
           Case "Count"
               Return "Count"
           Case "PackWeight"
               Return "Pack Weight"
           Case "ProductId"
               Return "ProductId"
           Case "PalletTypeId"
               ' The only case whose letter case changes: the view spells this column with a
               ' capital "ID".
               Return "PalletTypeID"
           Case "SubVarietyCode"
               Return "SubVarietyCode"


           Case Else
               ' Any member without a case fails fast rather than producing an unknown column, so
               ' a new view column needs a new case here as well as a FieldNames constant.
               Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
       End Select
   End Function

  ''' <summary>
  ''' Returns the class name ("vw_ReceiptPalletSummary"), which here is the same text as TABLE_NAME.
  ''' </summary>
  Public Overrides Function ToString() As String
     Return Me.GetType.Name
  End Function
  ''' <summary>
  ''' Instance wrapper over the TABLE_NAME constant.
  ''' </summary>
  Public ReadOnly Property TableName() As String
     Get
        Return TABLE_NAME
     End Get
  End Property
  ''' <summary>
  ''' Column names exactly as the view spells them, spaces included; code that reads DataTable
  ''' columns by name, as ListAsDataTable does, must use these spellings.
  ''' </summary>
  Public Class FieldNames
     Public Const InwardsReceiptId As String = "InwardsReceiptId"
     Public Const PalletId As String = "PalletId"
     Public Const PalletNumber As String = "Pallet Number"
     Public Const MixedMaterial As String = "Mixed Material"
     Public Const Product As String = "Product"
     Public Const PalletType As String = "Pallet Type"
     Public Const Variety As String = "Variety"
     Public Const PickRate As String = "Pick Rate"
     Public Const Packs As String = "Packs"
     Public Const Batch As String = "Batch"
     Public Const PlantingId As String = "PlantingId"
     Public Const UnitWeight As String = "Unit Weight"
     Public Const SourcePalletId As String = "SourcePalletId"
     Public Const OriginalPalletNumber As String = "Original Pallet Number"
     Public Const OriginalPalletId As String = "Original Pallet Id"
     Public Const RequiresPickRate As String = "RequiresPickRate"
     Public Const PackType As String = "Pack Type"
     Public Const Size As String = "Size"
     Public Const Brand As String = "Brand"
     Public Const HandlingUnit As String = "Handling Unit"
     Public Const Grade As String = "Grade"
     Public Const GrowingMethod As String = "Growing Method"
     Public Const Count As String = "Count"
     Public Const PackWeight As String = "Pack Weight"
     Public Const ProductId As String = "ProductId"
     ''' <summary>
     ''' Spelled with a capital "ID" to match the view; the property name uses "Id".
     ''' </summary>
     Public Const PalletTypeId As String = "PalletTypeID"
     Public Const SubVarietyCode As String = "SubVarietyCode"
     ''' <summary>
     ''' Lists the same twenty-seven names in the order ToArray returns them, selecting from the dbo
     ''' schema copy of the view; the names are joined in exactly as the constants are written.
     ''' </summary>
     Public Const OpenRecordSelect As String = "SELECT " & _
                    " InwardsReceiptId, PalletId, Pallet Number, Mixed Material, " & _
             "Product, Pallet Type, Variety, Pick Rate, Packs, Batch, PlantingId, Unit Weight, SourcePalletId, Original Pallet Number, Original Pallet Id, RequiresPickRate, Pack Type, Size, Brand, Handling Unit, Grade, Growing Method, Count, Pack Weight, ProductId, PalletTypeID, " & _
             "SubVarietyCode FROM " & _
             "dbo.vw_ReceiptPalletSummary"
     ''' <summary>
     ''' Builds a new array on each call, so callers may change it freely. The order matches
     ''' ListAsDataTableColumnIndex: the value at index 7 is "Pick Rate", which matches PickRate =
     ''' 7.
     ''' </summary>
     Public Shared Function ToArray() As String()

        Return New String() {InwardsReceiptId, PalletId, PalletNumber, MixedMaterial, vw_ReceiptPalletSummary.FieldNames.Product, vw_ReceiptPalletSummary.FieldNames.PalletType, vw_ReceiptPalletSummary.FieldNames.Variety, vw_ReceiptPalletSummary.FieldNames.PickRate, Packs, vw_ReceiptPalletSummary.FieldNames.Batch, PlantingId, UnitWeight, SourcePalletId, OriginalPalletNumber, OriginalPalletId, RequiresPickRate, vw_ReceiptPalletSummary.FieldNames.PackType, Size, Brand, vw_ReceiptPalletSummary.FieldNames.HandlingUnit, vw_ReceiptPalletSummary.FieldNames.Grade, vw_ReceiptPalletSummary.FieldNames.GrowingMethod, Count, PackWeight, ProductId, PalletTypeId, SubVarietyCode}
     End Function
  End Class

   ''' <summary>
   ''' Zero-based positions of the twenty-seven fields, in FieldNames.ToArray order; adding a column
   ''' means renumbering everything after it.
   ''' </summary>
   Public Enum ListAsDataTableColumnIndex
       InwardsReceiptId = 0
       PalletId = 1
       PalletNumber = 2
       MixedMaterial = 3
       Product = 4
       PalletType = 5
       Variety = 6
       PickRate = 7
       Packs = 8
       Batch = 9
       PlantingId = 10
       UnitWeight = 11
       SourcePalletId = 12
       OriginalPalletNumber = 13
       OriginalPalletId = 14
       RequiresPickRate = 15
       PackType = 16
       Size = 17
       Brand = 18
       HandlingUnit = 19
       Grade = 20
       GrowingMethod = 21
       [Count] = 22
       PackWeight = 23
       ProductId = 24
       PalletTypeId = 25
       SubVarietyCode = 26
   End Enum

   ''' <summary>
   ''' Typed filter for the view. Each property records a condition on one column through the
   ''' SetFilter and GetFilterValue methods it inherits. The optional arithOperator argument chooses
   ''' the comparison and defaults to "=".
   ''' </summary>
   Public Class FilterArguments
      Inherits BaseFilterArguments

     ''' <summary>
     ''' Only this property carries display and property-key attributes; the other filter properties
     ''' have none.
     ''' </summary>
     <System.ComponentModel.DisplayName("False")>
     <RadPropertyKey("vw_ReceiptPalletSummary", "InwardsReceiptId")>
     Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
        Get
           ' Reads back the value recorded for this column, with 0 passed as the third argument.
           Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
        End Get
        Set(ByVal value As Integer)
           ' Records the column with its DbType, so the value is sent as a typed Int32 parameter.
           SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
        End Set
     End Property

     ''' <summary>
     ''' Write-only form of the same column for a list of ids. The last two arguments are the plural
     ''' property name, which sets this filter apart from the single-value one on the same column.
     ''' </summary>
     Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
           SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
        End Set
     End Property

     Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
        Get
           Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
        End Get
        Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
        End Set
     End Property

     Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
           SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
        End Set
     End Property

     Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Pallet Number", "")
        End Get
        Set(ByVal value As String)
           ' String columns are recorded as DbType.AnsiString, so their values are sent as
           ' non-Unicode string parameters.
           SetFilter(TABLE_NAME, "Pallet Number", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     ''' <summary>
     ''' Booleans pass False as the third argument to the getter.
     ''' </summary>
     Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
        Get
           Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Mixed Material", False)
        End Get
        Set(ByVal value As Boolean)
           SetFilter(TABLE_NAME, "Mixed Material", DbType.Boolean, value, arithOperator)
        End Set
     End Property

     Public Property Product(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Product", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Product", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Pallet Type", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Pallet Type", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property Variety(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Variety", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Variety", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property PickRate(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Pick Rate", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Pick Rate", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
        Get
           Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Packs", 0)
        End Get
        Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "Packs", DbType.Int32, value, arithOperator)
        End Set
     End Property

     Public Property Batch(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Batch", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Batch", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
        Get
           Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
        End Get
        Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
        End Set
     End Property

     Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
           SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
        End Set
     End Property

     ''' <summary>
     ''' Decimal columns pass 0D to the getter and are recorded with DbType.Decimal.
     ''' </summary>
     Public Property UnitWeight(Optional ByVal arithOperator As String = "=") As Decimal
        Get
           Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Unit Weight", 0D)
        End Get
        Set(ByVal value As Decimal)
           SetFilter(TABLE_NAME, "Unit Weight", DbType.Decimal, value, arithOperator)
        End Set
     End Property

     Public Property SourcePalletId(Optional ByVal arithOperator As String = "=") As Integer
        Get
           Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SourcePalletId", 0)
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

     Public Property OriginalPalletNumber(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Original Pallet Number", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Original Pallet Number", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property OriginalPalletId(Optional ByVal arithOperator As String = "=") As Integer
        Get
           Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Original Pallet Id", 0)
        End Get
        Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "Original Pallet Id", DbType.Int32, value, arithOperator)
        End Set
     End Property

     Public WriteOnly Property OriginalPalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
           ' The list filter targets the spaced view column "Original Pallet Id", not the property
           ' name.
           SetFilter(TABLE_NAME, "Original Pallet Id", DbType.Int32, value, arithOperator, "OriginalPalletIds", "OriginalPalletIds")
        End Set
     End Property

     Public Property RequiresPickRate(Optional ByVal arithOperator As String = "=") As Boolean
        Get
           Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "RequiresPickRate", False)
        End Get
        Set(ByVal value As Boolean)
           SetFilter(TABLE_NAME, "RequiresPickRate", DbType.Boolean, value, arithOperator)
        End Set
     End Property

     Public Property PackType(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Pack Type", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Pack Type", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property Size(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Size", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Size", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property Brand(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Brand", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Brand", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Handling Unit", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Handling Unit", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property Grade(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Grade", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Grade", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property GrowingMethod(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "Growing Method", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "Growing Method", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
        Get
           Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Count", 0)
        End Get
        Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "Count", DbType.Int32, value, arithOperator)
        End Set
     End Property

     Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
        Get
           Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Pack Weight", 0D)
        End Get
        Set(ByVal value As Decimal)
           SetFilter(TABLE_NAME, "Pack Weight", DbType.Decimal, value, arithOperator)
        End Set
     End Property

     Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
        Get
           Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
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

     Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
        Get
           ' Reads and writes under "PalletTypeID", the view's spelling, so it stays in step with
           ' FieldNames.PalletTypeId.
           Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID", 0)
        End Get
        Set(ByVal value As Integer)
           SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
        End Set
     End Property

     Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
           SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
        End Set
     End Property

     Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
        Get
           Return Me.GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
        End Get
        Set(ByVal value As String)
           SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
        End Set
     End Property

     ''' <summary>
     ''' The setters alone fill in the filter; a new instance holds no conditions of its own.
     ''' </summary>
     Public Sub New()
     End Sub

  End Class

   ''' <summary>
   ''' Returns the pallet rows that match the filter, ordered by PalletId, and then appends one
   ''' summary row for each original pallet that the rows point to but that is not already present
   ''' as a top-level row. Columns outside the select list, such as Pack Type, Grade or Count, are
   ''' not part of the returned table.
   ''' </summary>
   Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
       Dim selectSql As String
       Dim whereClause As String
       Dim sortOrder As String = String.Empty
       Dim groupBy As String = String.Empty
       Dim retVal As DataTable
       ' Names that contain spaces are wrapped in brackets so SQL Server reads them as single
       ' identifiers.
       selectSql = "SELECT  " &
   "dbo.vw_ReceiptPalletSummary.InwardsReceiptId, " &
   "dbo.vw_ReceiptPalletSummary.PalletId, " &
   "dbo.vw_ReceiptPalletSummary.[Pallet Number], " &
   "dbo.vw_ReceiptPalletSummary.[Mixed Material], " &
   "dbo.vw_ReceiptPalletSummary.Product, " &
   "dbo.vw_ReceiptPalletSummary.[Pallet Type], " &
   "dbo.vw_ReceiptPalletSummary.Variety, " &
   "dbo.vw_ReceiptPalletSummary.[Pick Rate], " &
   "dbo.vw_ReceiptPalletSummary.Packs, " &
   "dbo.vw_ReceiptPalletSummary.Batch, " &
   "dbo.vw_ReceiptPalletSummary.PlantingId, " &
   "dbo.vw_ReceiptPalletSummary.[Unit Weight], " &
   "dbo.vw_ReceiptPalletSummary.SourcePalletId, " &
   "dbo.vw_ReceiptPalletSummary.[Original Pallet Number], " &
   "dbo.vw_ReceiptPalletSummary.[Original Pallet Id], " &
   "dbo.vw_ReceiptPalletSummary.RequiresPickRate, " &
   "dbo.vw_ReceiptPalletSummary.ProductId, " &
   "dbo.vw_ReceiptPalletSummary.PalletTypeID, " &
   "dbo.vw_ReceiptPalletSummary.SubVarietyCode " &
"FROM " &
   "dbo.vw_ReceiptPalletSummary"

       'Finish it off!
       whereClause = CreateWhereFromArrayList(filterArgs)

       ' Sorts by PalletId, so the query rows come out in pallet order; the summary rows added
       ' below come after them, whatever their ids.
       sortOrder = " ORDER BY PalletId"

       Try
           ' The Using block disposes the command once ExecuteDataTable returns, but the filled
           ' table stays valid after that.
           Using dbCommand As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, whereClause, sortOrder, groupBy)
               retVal = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
           End Using

           ' Added this to return the original pallet id/pallet number for the received into pallets
           Dim pallets = New List(Of String)

           ' originalPalletIds, pallets and batches are parallel lists: index ii in each describes
           ' the same original pallet. They are filled in the order each original pallet is first
           ' seen.
           Dim originalPalletIds = New List(Of String)
           Dim batches = New List(Of String)

           ' Original Pallet Id values are compared as strings through CStr, so an Integer 3 and
           ' the text "3" count as equal.
           For Each row As DataRow In retVal.Rows
               Dim exists As Boolean = False

               ' First check: skips an original pallet that an earlier row already added to the
               ' list, so each one is recorded only once.
               For Each id In originalPalletIds
                   If CStr(row("Original Pallet Id")) = id Then
                       exists = True

                       Exit For
                   End If
               Next


               If Not exists Then
                   ' Second check: skips an original pallet that the query already returned as a
                   ' top-level row, one with SourcePalletId -1 whose PalletId equals this row's
                   ' original id. This scan covers every row, so the whole pass is quadratic in
                   ' the row count.
                   For Each dr As DataRow In retVal.Rows
                       If CInt(dr.Item("SourcePalletId")) = -1 AndAlso CStr(dr.Item("PalletId")) = CStr(row.Item("Original Pallet Id")) Then
                           exists = True

                           Exit For
                       End If
                   Next
               End If

               ' Records the number, id and batch of the first row seen for this original pallet.
               ' Later rows for the same pallet, even with a different batch, do not change the
               ' values kept.
               If Not exists Then
                   pallets.Add(CStr(row.Item("Original Pallet Number")))

                   originalPalletIds.Add(CStr(row.Item("Original Pallet Id")))
                   batches.Add(CStr(row.Item("Batch")))
               End If
           Next

           ' Example: rows for pallets 10 and 11 both have Original Pallet Id 3, and there is no
           ' row with PalletId 3 and SourcePalletId -1. Row 10 records 3, row 11 finds 3 already
           ' listed, so one summary row with PalletId 3 is appended.
           For ii As Integer = 0 To pallets.Count - 1
               ' Rows.Count is read again on each pass, but since it only grows, summary rows are
               ' added only when the query itself returned at least two rows. With a single row,
               ' nothing is appended.
               If retVal.Rows.Count > 1 Then
                   ' NewRow takes the table's schema but does not add the row until Rows.Add; any
                   ' column not assigned below keeps its column default.
                   Dim row As DataRow = retVal.NewRow

                   ' Every summary row takes its receipt id from the first query row, so this
                   ' assumes the result covers a single receipt.
                   row.Item("InwardsReceiptId") = retVal.Rows(0).Item("InwardsReceiptId")
                   row.Item("PalletId") = originalPalletIds(ii)
                   ' SourcePalletId -1 marks the row the same way as the top-level rows that the
                   ' second check looks for.
                   row.Item("SourcePalletId") = -1
                   row.Item("Pallet Number") = pallets(ii)
                   row.Item("Mixed Material") = False
                   row.Item("Product") = ""
                   row.Item("Pallet Type") = ""
                   row.Item("Variety") = ""
                   row.Item("Packs") = 0
                   row.Item("Batch") = batches(ii)
                   row.Item("Unit Weight") = 0
                   row.Item("Original Pallet Number") = pallets(ii)
                   ' Original Pallet Id is set to -1, so the summary row does not refer to another
                   ' original pallet.
                   row.Item("Original Pallet Id") = -1

                   ' These rows are added after the scan has finished, so they never take part in
                   ' the duplicate checks above.
                   retVal.Rows.Add(row)

                   End If
               Next

           ' The same table is returned: query rows first in PalletId order, followed by any
           ' summary rows in the order the original pallets were first seen.
           Return retVal
       Catch ex As Exception
           ' Any failure from building or running the query, or from the row loops, is rethrown as
           ' a plain Exception with only the original message; the original exception type and
           ' stack trace are not carried over.
           Throw New Exception(ex.Message)
       End Try
   End Function

   ''' <summary>
   ''' Binds the instance to one set of system arguments and one transaction; both are used as given
   ''' by every later query.
   ''' </summary>
   Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
       mSysArgs = sysArgs
       mdbTransaction = transaction
   End Sub

   ''' <summary>
   ''' Returns one row per distinct mix of planting code, product, pallet type, variety, pick rate,
   ''' receipt and pack attributes. In each row PackQty is the sum of Packs and PalletQty is the
   ''' number of distinct pallets. The inner join to Planting drops any pallet row whose PlantingId
   ''' has no matching planting.
   ''' </summary>
   Public Function ListAsPlantingSummary(ByVal filterArgs As IFilterArguments) As DataTable
       Dim selectSql As String
       Dim whereClause As String
       Dim sortOrder As String = String.Empty
       Dim groupBy As String = String.Empty
       ' Reads two registry settings: if either apportion setting is on, the summary reports pack
       ' weight in place of unit weight.
       Dim determinePackWeightUsingGrossWeight As Boolean = Registry.AppReg(mSysArgs).ApportionReceiptWeight OrElse Registry.AppReg(mSysArgs).ApportionByGrossWeight

       Dim retVal As DataTable
       Dim unitWeightSql As String = ", dbo.vw_ReceiptPalletSummary.[Unit Weight]"
       Dim unitWeightGroupBySql As String = ", dbo.vw_ReceiptPalletSummary.[Unit Weight]"
       ' The swap keeps the output column name as [Unit Weight], so callers read the same column
       ' in both modes; only the source column changes.
       If determinePackWeightUsingGrossWeight Then
           unitWeightSql = ", dbo.vw_ReceiptPalletSummary.[Pack Weight] AS [Unit Weight]"
           unitWeightGroupBySql = ", dbo.vw_ReceiptPalletSummary.[Pack Weight]"
       End If

       ' Each non-aggregated column here must also appear in the GROUP BY built below; the weight
       ' column is appended to both from the same setting so the two stay matched.
       selectSql = "SELECT " &
               "dbo.Planting.PlantingCode AS Planting, " &
               "dbo.vw_ReceiptPalletSummary.Product, " &
               "dbo.vw_ReceiptPalletSummary.[Pallet Type] AS PalletType, " &
               "dbo.vw_ReceiptPalletSummary.Variety, " &
               "dbo.vw_ReceiptPalletSummary.[Pick Rate] AS PickRate, " &
               "SUM(dbo.vw_ReceiptPalletSummary.Packs) AS PackQty, " &
               "dbo.vw_ReceiptPalletSummary.Grade, " &
               "dbo.vw_ReceiptPalletSummary.Size, " &
               "dbo.vw_ReceiptPalletSummary.Brand, " &
               "dbo.vw_ReceiptPalletSummary.[Handling Unit], " &
               "dbo.vw_ReceiptPalletSummary.[Pack Type], " &
               "dbo.vw_ReceiptPalletSummary.[Count], " &
               "dbo.vw_ReceiptPalletSummary.[Growing Method], " &
               "dbo.vw_ReceiptPalletSummary.SubVarietyCode, " &
               "COUNT(DISTINCT dbo.vw_ReceiptPalletSummary.PalletId) AS PalletQty" & unitWeightSql & ", " &
               "dbo.vw_ReceiptPalletSummary.InwardsReceiptId " &
               "FROM " &
               "dbo.vw_ReceiptPalletSummary INNER JOIN " &
               "dbo.Planting ON dbo.vw_ReceiptPalletSummary.PlantingId = dbo.Planting.PlantingId"

       'Finish it off!
       whereClause = CreateWhereFromArrayList(filterArgs)

       ' Grouping by the weight column too means rows that differ only in weight give separate
       ' lines. For example, 40 packs at 2.5 and 20 at 3.0 for the same planting give two rows,
       ' not one with PackQty 60.
       groupBy = "GROUP BY dbo.Planting.PlantingCode, " &
               "dbo.vw_ReceiptPalletSummary.Product, " &
               "dbo.vw_ReceiptPalletSummary.[Pallet Type], " &
               "dbo.vw_ReceiptPalletSummary.Variety, " &
               "dbo.vw_ReceiptPalletSummary.[Pick Rate], " &
               "dbo.vw_ReceiptPalletSummary.InwardsReceiptId, " &
               "dbo.vw_ReceiptPalletSummary.Grade, " &
               "dbo.vw_ReceiptPalletSummary.Size, " &
               "dbo.vw_ReceiptPalletSummary.Brand, " &
               "dbo.vw_ReceiptPalletSummary.[Handling Unit], " &
               "dbo.vw_ReceiptPalletSummary.[Pack Type], " &
               "dbo.vw_ReceiptPalletSummary.[Count], " &
               "dbo.vw_ReceiptPalletSummary.[Growing Method], " &
               "dbo.vw_ReceiptPalletSummary.SubVarietyCode" & unitWeightGroupBySql

       ' sortOrder stays empty here, so this call supplies no ordering of its own.
       Try
           Using dbCommand As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, whereClause, sortOrder, groupBy)
               retVal = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
           End Using

           Return retVal
       Catch ex As Exception
           ' As in ListAsDataTable, only the message of the original error is kept.
           Throw New Exception(ex.Message)
       End Try
   End Function

End Class
