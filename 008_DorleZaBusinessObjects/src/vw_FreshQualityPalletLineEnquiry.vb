' Reads filtered rows from the database view dbo.vw_FreshQualityPalletLineEnquiry, one row per
' pallet line with its pallet, facility, date, packrun, product and supplier columns. A caller
' fills a FilterArguments object, whose properties record each condition with a column name, a
' DbType and an operator. The caller then passes that object to ListAsDataTable on an instance
' built with system arguments and a transaction. ListAsDataTable turns the conditions into a WHERE
' clause, appends it to a fixed 28-column SELECT, runs the query and returns a DataTable whose
' column positions are named by ListAsDataTableColumnIndex. FieldNames and GetPropertysFieldName
' supply the same column names, as constants and from a property's MemberInfo, so that filters,
' readers and the SELECT lists use matching names.
Imports System.Data.SqlClient
Imports Torvovia.Interfaces

Imports Torvovia.Core
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization

''' <summary>
''' Marked for data-contract serialization, but none of the members in this class carry DataMember,
''' so under the serializer's opt-in rule none of them are written out.
''' </summary>
<DataContract>
Public Class vw_FreshQualityPalletLineEnquiry


''' <summary>
''' Set once by the constructor and passed unchanged to CreateCommand and ExecuteDataTable on every
''' ListAsDataTable call.
''' </summary>
Private mSysArgs as ISystemArguments
''' <summary>
''' Passed to both CreateCommand and ExecuteDataTable, so the query runs inside whatever transaction
''' the caller supplied; nothing in this class commits, rolls back or disposes it.
''' </summary>
Private mdbTransaction as Common.DbTransaction


     ''' <summary>
     ''' View name used as the table key in every FilterArguments getter and setter, and returned by
     ''' TableName, so each condition recorded here is tagged with this view.
     ''' </summary>
     Public Const TABLE_NAME As String = "vw_FreshQualityPalletLineEnquiry"

''' <summary>
''' Maps a property's MemberInfo to the view column it stands for, so a filter expression written
''' against a property can be turned into a column name; only m.Name is examined.
''' </summary>
Public Shared Function GetPropertysFieldName(m as MemberInfo) As String

SELECT CASE m.Name
     Case "PalletLineId" : Return "PalletLineId"
  Case "PalletId" : Return "PalletId"
  Case "PalletNumber" : Return "PalletNumber"
  Case "FullPalletNumber" : Return "FullPalletNumber"
  Case "DeletedDate" : Return "DeletedDate"
  Case "CreatedDateTime" : Return "CreatedDateTime"
  Case "SourceFacilityId" : Return "SourceFacilityId"
  Case "FacilityCode" : Return "FacilityCode"
  Case "DestinationFacilityId" : Return "DestinationFacilityId"
  Case "PackDate" : Return "PackDate"
  Case "DisplayUntilDate" : Return "DisplayUntilDate"
  Case "BestBeforeDate" : Return "BestBeforeDate"
  Case "HarvestDate" : Return "HarvestDate"
  Case "PalletStatus" : Return "PalletStatus"
  Case "PalletType" : Return "PalletType"
  Case "LocationId" : Return "LocationId"
  Case "InwardsReceiptId" : Return "InwardsReceiptId"
  Case "DespatchId" : Return "DespatchId"
  Case "PalletMarketRestrictions" : Return "PalletMarketRestrictions"
  Case "PackrunId" : Return "PackrunId"
  ' This is the only entry whose result differs from the input: the property is spelled
  ' PackrunQcLotId, but the column returned is PackrunQCLotId, which matches FieldNames and both
  ' SELECT lists.
  Case "PackrunQcLotId" : Return "PackrunQCLotId"
  Case "ProductId" : Return "ProductId"
  Case "SupplierId" : Return "SupplierId"
  Case "SupplierModuleId" : Return "SupplierModuleId"
  Case "PlantingId" : Return "PlantingId"
  Case "ProductCode" : Return "ProductCode"
  Case "SupplierCode" : Return "SupplierCode"
  Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

' Any name outside the 28 columns listed above, for example TableName or ToString, throws
' NotSupportedException naming that member instead of returning a value.
Case else
   Throw New NotSupportedException("Using the property '" + m.Name  + "' in filter expressions is not supported.")

End SELECT
End Function

   ''' <summary>
   ''' Returns only the class name, so every instance prints the same text whatever arguments or
   ''' transaction it holds.
   ''' </summary>
   Public Overrides Function ToString() As String
       Return Me.GetType().Name
   End Function


        ''' <summary>
        ''' Column-name constants for the view, letting callers avoid literal strings; each value
        ''' equals what GetPropertysFieldName returns for the property of the same name.
        ''' </summary>
        Public Class FieldNames
  Public Const PalletLineId As String = "PalletLineId"
  Public Const PalletId As String = "PalletId"
  Public Const PalletNumber As String = "PalletNumber"
  Public Const FullPalletNumber As String = "FullPalletNumber"
  Public Const DeletedDate As String = "DeletedDate"
  Public Const CreatedDateTime As String = "CreatedDateTime"
  Public Const SourceFacilityId As String = "SourceFacilityId"
  Public Const FacilityCode As String = "FacilityCode"
  Public Const DestinationFacilityId As String = "DestinationFacilityId"
  Public Const PackDate As String = "PackDate"
  Public Const DisplayUntilDate As String = "DisplayUntilDate"
  Public Const BestBeforeDate As String = "BestBeforeDate"
  Public Const HarvestDate As String = "HarvestDate"
  Public Const PalletStatus As String = "PalletStatus"
  Public Const PalletType As String = "PalletType"
  Public Const LocationId As String = "LocationId"
  Public Const InwardsReceiptId As String = "InwardsReceiptId"
  Public Const DespatchId As String = "DespatchId"
  Public Const PalletMarketRestrictions As String = "PalletMarketRestrictions"
  Public Const PackrunId As String = "PackrunId"
  ''' <summary>
  ''' The constant is named with Qc, but its value uses the column spelling QC.
  ''' </summary>
  Public Const PackrunQcLotId As String = "PackrunQCLotId"
  Public Const ProductId As String = "ProductId"
  Public Const SupplierId As String = "SupplierId"
  Public Const SupplierModuleId As String = "SupplierModuleId"
  Public Const PlantingId As String = "PlantingId"
  Public Const ProductCode As String = "ProductCode"
  Public Const SupplierCode As String = "SupplierCode"
  Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
''' <summary>
''' Selects all 28 columns, unqualified and without a WHERE clause, in the same order as ToArray and
''' ListAsDataTableColumnIndex; ListAsDataTable builds its own view-qualified list instead of using
''' this one.
''' </summary>
Public Const OpenRecordSelect As String = "SELECT " & _
" PalletLineId, PalletId, PalletNumber, FullPalletNumber, DeletedDate, CreatedDateTime, " & _
"SourceFacilityId, FacilityCode, DestinationFacilityId, PackDate, DisplayUntilDate, " & _
"BestBeforeDate, HarvestDate, PalletStatus, PalletType, LocationId, " & _
"InwardsReceiptId, DespatchId, PalletMarketRestrictions, PackrunId, PackrunQCLotId, " & _
"ProductId, SupplierId, SupplierModuleId, PlantingId, ProductCode, " & _
"SupplierCode, ConcurTimeStamp " & _
"FROM dbo.vw_FreshQualityPalletLineEnquiry"
   ''' <summary>
   ''' Builds a new array on each call, so a caller may change it without affecting later calls.
   ''' Element i names the column at position i of ListAsDataTable's result; for example, index 9 is
   ''' PackDate.
   ''' </summary>
   Public Shared Function ToArray() As String()
       Return New String() {PalletLineId, PalletId, PalletNumber, FullPalletNumber, DeletedDate, CreatedDateTime, SourceFacilityId, FacilityCode, DestinationFacilityId, PackDate, DisplayUntilDate, BestBeforeDate, HarvestDate, PalletStatus, PalletType, LocationId, InwardsReceiptId, DespatchId, PalletMarketRestrictions, PackrunId, PackrunQcLotId, ProductId, SupplierId, SupplierModuleId, PlantingId, ProductCode, SupplierCode, ConcurTimeStamp}
   End Function
End Class


''' <summary>
''' Records filter conditions for this view through the base class. Each setter stores a value under
''' TABLE_NAME and a column name together with a DbType and the operator taken from the optional
''' index, which defaults to "=". Each getter returns what GetFilterValue yields for that column,
''' passing a type-specific default. For example, args.PackrunId("&gt;") = 5 hands SetFilter the
''' column PackrunId, DbType.Int32, the value 5 and the operator "&gt;".
''' </summary>
Public Class FilterArguments
   Inherits Torvovia.Core.BaseFilterArguments

           ''' <summary>
           ''' These two attributes appear only on PalletLineId; no other filter property in this
           ''' class carries them.
           ''' </summary>
           <DisplayName("False")>
           <RadPropertyKey("vw_FreshQualityPalletLineEnquiry", "PalletLineId")>
       Public Property PalletLineId(Optional arithOperator As String = "=") As Integer
           Get
               ' Reading ignores the arithOperator index; 0 is passed as the default for the
               ' lookup.
               return GetFilterValue(Of Integer)(TABLE_NAME, "PalletLineId", 0)
           End Get
           Set(value as Integer)
               ' Sends the value as DbType.Int32, so this must stay consistent with the view's
               ' integer column.
               SetFilter(TABLE_NAME, "PalletLineId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Targets the same PalletLineId column as the scalar property, but hands SetFilter the
       ''' whole list plus two extra name arguments. It has no getter, so a list filter cannot be
       ''' read back through this class. Each *Ids property below follows the same pattern for its
       ''' column.
       ''' </summary>
       Public WriteOnly Property PalletLineIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "PalletLineId", DbType.Int32, value, arithOperator, "PalletLineIds", "PalletLineIds")
           End Set
       End Property

       Public Property PalletId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
           End Set
       End Property

       Public Property PalletNumber(Optional arithOperator As String = "=") As String
           Get
               ' Text getters pass the empty string, not Nothing, as their default.
               return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
           End Get
           Set(value as String)
               ' Text filters are sent as DbType.AnsiString, a non-Unicode parameter type;
               ' PalletMarketRestrictions is the one text filter sent as DbType.String instead.
               SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property FullPalletNumber(Optional arithOperator As String = "=") As String
           Get
               return GetFilterValue(Of String)(TABLE_NAME, "FullPalletNumber", "")
           End Get
           Set(value as String)
               SetFilter(TABLE_NAME, "FullPalletNumber", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
           Get
               ' Date getters pass DateTime.MinValue as their default.
               return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
           End Get
           Set(value as DateTime)
               SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Records a from/to pair through SetDateRange instead of a single value and operator. Each
       ''' of the six DateTime columns (DeletedDate, CreatedDateTime, PackDate, DisplayUntilDate,
       ''' BestBeforeDate and HarvestDate) has a matching RangeSet method.
       ''' </summary>
       Public Sub DeletedDateRangeSet(fromDate as DateTime, toDate As DateTime)
           SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
       End Sub

       Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
           Get
               return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
           End Get
           Set(value as DateTime)
               SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub CreatedDateTimeRangeSet(fromDate as DateTime, toDate As DateTime)
           SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
       End Sub

       ''' <summary>
       ''' Source and destination facilities are separate integer columns, and each has a list form.
       ''' FacilityCode is a text column with no list form.
       ''' </summary>
       Public Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "SourceFacilityId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property SourceFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
           End Set
       End Property

       Public Property FacilityCode(Optional arithOperator As String = "=") As String
           Get
               return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
           End Get
           Set(value as String)
               SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property DestinationFacilityId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "DestinationFacilityId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "DestinationFacilityId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property DestinationFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "DestinationFacilityId", DbType.Int32, value, arithOperator, "DestinationFacilityIds", "DestinationFacilityIds")
           End Set
       End Property

       Public Property PackDate(Optional arithOperator As String = "=") As DateTime
           Get
               return GetFilterValue(Of DateTime)(TABLE_NAME, "PackDate", DateTime.MinValue)
           End Get
           Set(value as DateTime)
               SetFilter(TABLE_NAME, "PackDate", DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub PackDateRangeSet(fromDate as DateTime, toDate As DateTime)
           SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
       End Sub

       Public Property DisplayUntilDate(Optional arithOperator As String = "=") As DateTime
           Get
               return GetFilterValue(Of DateTime)(TABLE_NAME, "DisplayUntilDate", DateTime.MinValue)
           End Get
           Set(value as DateTime)
               SetFilter(TABLE_NAME, "DisplayUntilDate", DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub DisplayUntilDateRangeSet(fromDate as DateTime, toDate As DateTime)
           SetDateRange(TABLE_NAME, "DisplayUntilDate", fromDate, toDate)
       End Sub

       Public Property BestBeforeDate(Optional arithOperator As String = "=") As DateTime
           Get
               return GetFilterValue(Of DateTime)(TABLE_NAME, "BestBeforeDate", DateTime.MinValue)
           End Get
           Set(value as DateTime)
               SetFilter(TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub BestBeforeDateRangeSet(fromDate as DateTime, toDate As DateTime)
           SetDateRange(TABLE_NAME, "BestBeforeDate", fromDate, toDate)
       End Sub

       Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
           Get
               return GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
           End Get
           Set(value as DateTime)
               SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
           End Set
       End Property

       Public Sub HarvestDateRangeSet(fromDate as DateTime, toDate As DateTime)
           SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
       End Sub

       ''' <summary>
       ''' PalletStatus and PalletType are text filters with a scalar property only; unlike the
       ''' integer id columns, they have no list property.
       ''' </summary>
       Public Property PalletStatus(Optional arithOperator As String = "=") As String
           Get
               return GetFilterValue(Of String)(TABLE_NAME, "PalletStatus", "")
           End Get
           Set(value as String)
               SetFilter(TABLE_NAME, "PalletStatus", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property PalletType(Optional arithOperator As String = "=") As String
           Get
               return GetFilterValue(Of String)(TABLE_NAME, "PalletType", "")
           End Get
           Set(value as String)
               SetFilter(TABLE_NAME, "PalletType", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property LocationId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "LocationId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "LocationId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property LocationIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "LocationId", DbType.Int32, value, arithOperator, "LocationIds", "LocationIds")
           End Set
       End Property

       Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
           End Set
       End Property

       Public Property DespatchId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
           End Set
       End Property

       Public Property PalletMarketRestrictions(Optional arithOperator As String = "=") As String
           Get
               return GetFilterValue(Of String)(TABLE_NAME, "PalletMarketRestrictions", "")
           End Get
           Set(value as String)
               ' Unlike the other text filters, this value is sent as DbType.String (Unicode), so
               ' this DbType needs to track the view column's type if that type changes.
               SetFilter(TABLE_NAME, "PalletMarketRestrictions", DbType.String, value, arithOperator)
           End Set
       End Property

       Public Property PackrunId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
           End Set
       End Property

       Public Property PackrunQcLotId(Optional arithOperator As String = "=") As Integer
           Get
               ' The column key here is PackrunQCLotId, matching GetPropertysFieldName and
               ' FieldNames, even though the property name uses Qc.
               return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunQCLotId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "PackrunQCLotId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property PackrunQcLotIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               ' The list form also targets column PackrunQCLotId, while its two extra name
               ' arguments keep the property's spelling, PackrunQcLotIds.
               SetFilter(TABLE_NAME, "PackrunQCLotId", DbType.Int32, value, arithOperator, "PackrunQcLotIds", "PackrunQcLotIds")
           End Set
       End Property

       Public Property ProductId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
           End Set
       End Property

       Public Property SupplierId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
           End Set
       End Property

       Public Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property SupplierModuleIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
           End Set
       End Property

       Public Property PlantingId(Optional arithOperator As String = "=") As Integer
           Get
               return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
           End Get
           Set(value as Integer)
               SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
           Set(value As List(Of Integer))
               SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
           End Set
       End Property

       Public Property ProductCode(Optional arithOperator As String = "=") As String
           Get
               return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
           End Get
           Set(value as String)
               SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property SupplierCode(Optional arithOperator As String = "=") As String
           Get
               return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
           End Get
           Set(value as String)
               SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Filters on the byte-array ConcurTimeStamp column, sent as DbType.Binary.
       ''' </summary>
       Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
           Get
               ' Nothing is passed as the default for the lookup, so callers must allow for a
               ' Nothing result.
               return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
           End Get
           Set(value as Byte())
               SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
           End Set
       End Property

             ''' <summary>
             ''' Adds nothing to the base class's construction; every condition is added later
             ''' through the properties and RangeSet methods.
             ''' </summary>
             Public Sub New()
                    End Sub
End Class

     ''' <summary>
     ''' Returns TABLE_NAME through an instance, for code that holds an object rather than referring
     ''' to the type.
     ''' </summary>
     Public ReadOnly Property TableName As String
       Get
           Return TABLE_NAME
       End Get
     End Property

''' <summary>
''' Zero-based column positions in the DataTable returned by ListAsDataTable, in the same order as
''' its SELECT list and FieldNames.ToArray. Reordering either the SELECT or this enum breaks readers
''' that index rows by these values. For example, row(ListAsDataTableColumnIndex.SupplierCode) reads
''' column 26.
''' </summary>
Public enum ListAsDataTableColumnIndex
  PalletLineId = 0
  PalletId = 1
  PalletNumber = 2
  FullPalletNumber = 3
  DeletedDate = 4
  CreatedDateTime = 5
  SourceFacilityId = 6
  FacilityCode = 7
  DestinationFacilityId = 8
  PackDate = 9
  DisplayUntilDate = 10
  BestBeforeDate = 11
  HarvestDate = 12
  PalletStatus = 13
  PalletType = 14
  LocationId = 15
  InwardsReceiptId = 16
  DespatchId = 17
  PalletMarketRestrictions = 18
  PackrunId = 19
  ''' <summary>
  ''' Position 20 holds the column that is named PackrunQCLotId in the SELECT.
  ''' </summary>
  PackrunQcLotId = 20
  ProductId = 21
  SupplierId = 22
  SupplierModuleId = 23
  PlantingId = 24
  ProductCode = 25
  SupplierCode = 26
  ''' <summary>
  ''' This is the last position, so the enum covers 28 columns, the same count as FieldNames.ToArray
  ''' and both SELECT lists.
  ''' </summary>
  ConcurTimeStamp = 27
End enum
   ''' <summary>
   ''' Runs the view query restricted by filterArgs and returns every matching row in a new
   ''' DataTable. No ORDER BY or GROUP BY is added, so row order is whatever the database returns.
   ''' </summary>
   Public Function ListAsDataTable(filterArgs as IFilterArguments) as DataTable
       ' Both clauses stay empty and are passed to CreateCommand as they are.
       Dim sqlOrderBy As String = String.Empty
       Dim sqlGroupBy As  String =  String.Empty

       ' Column names are qualified with the view name and listed in ListAsDataTableColumnIndex
       ' order, 28 columns from PalletLineId at 0 to ConcurTimeStamp at 27.
       Const sqlSelect As String = "SELECT " & _
            " dbo.vw_FreshQualityPalletLineEnquiry.PalletLineId, dbo.vw_FreshQualityPalletLineEnquiry.PalletId, dbo.vw_FreshQualityPalletLineEnquiry.PalletNumber, dbo.vw_FreshQualityPalletLineEnquiry.FullPalletNumber, dbo.vw_FreshQualityPalletLineEnquiry.DeletedDate, dbo.vw_FreshQualityPalletLineEnquiry.CreatedDateTime, dbo.vw_FreshQualityPalletLineEnquiry.SourceFacilityId, dbo.vw_FreshQualityPalletLineEnquiry.FacilityCode, dbo.vw_FreshQualityPalletLineEnquiry.DestinationFacilityId, " & _
            "dbo.vw_FreshQualityPalletLineEnquiry.PackDate, dbo.vw_FreshQualityPalletLineEnquiry.DisplayUntilDate, dbo.vw_FreshQualityPalletLineEnquiry.BestBeforeDate, dbo.vw_FreshQualityPalletLineEnquiry.HarvestDate, dbo.vw_FreshQualityPalletLineEnquiry.PalletStatus, dbo.vw_FreshQualityPalletLineEnquiry.PalletType, dbo.vw_FreshQualityPalletLineEnquiry.LocationId, dbo.vw_FreshQualityPalletLineEnquiry.InwardsReceiptId, dbo.vw_FreshQualityPalletLineEnquiry.DespatchId, dbo.vw_FreshQualityPalletLineEnquiry.PalletMarketRestrictions, " & _
            "dbo.vw_FreshQualityPalletLineEnquiry.PackrunId, dbo.vw_FreshQualityPalletLineEnquiry.PackrunQCLotId, dbo.vw_FreshQualityPalletLineEnquiry.ProductId, dbo.vw_FreshQualityPalletLineEnquiry.SupplierId, dbo.vw_FreshQualityPalletLineEnquiry.SupplierModuleId, dbo.vw_FreshQualityPalletLineEnquiry.PlantingId, dbo.vw_FreshQualityPalletLineEnquiry.ProductCode, dbo.vw_FreshQualityPalletLineEnquiry.SupplierCode, dbo.vw_FreshQualityPalletLineEnquiry.ConcurTimeStamp " & _
            "FROM dbo.vw_FreshQualityPalletLineEnquiry"

       ' filterArgs is used here to build the WHERE text and is also passed to CreateCommand, so
       ' the clause and the command both come from the same filter object.
       Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

       Dim dTable As DataTable
       Try
           ' The Using block disposes the command after ExecuteDataTable returns or throws; both
           ' calls receive the same system arguments and transaction.
           Using dbCommand As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
               dTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
           End Using
           ' The DataTable is returned after its command has been disposed; the table itself is
           ' not disposed here.
           Return dTable
       Catch ex As Exception
           ' Any failure, including a database error, is rethrown as a new plain Exception that
           ' carries only the original message and no inner exception, so callers see type
           ' Exception rather than, for instance, a SqlException.
           Throw New Exception(ex.Message)
       End Try
   End Function

       ''' <summary>
       ''' Binds the instance to one set of system arguments and one transaction; both are stored
       ''' without checks and reused by every ListAsDataTable call on this instance.
       ''' </summary>
       Public  Sub New(sysArgs as ISystemArguments, transaction as Common.DbTransaction)
           mSysArgs = sysArgs
           mdbTransaction = transaction    
         End Sub

End Class
