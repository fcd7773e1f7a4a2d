' Builds database filters for the Pallet table and keeps a fixed list of that table's column
' names. In FilterArguments, each property maps one Pallet column to a typed condition: its setter
' passes table, column, DbType, value and comparison operator to the base SetFilter, and its
' getter reads the value back through GetFilterValue with a default of the same type. The two date
' columns also get two-bound setters through SetDateRange. Every new FilterArguments adds a
' default DeletedDate parameter in its constructor, before any caller sets a property. FieldNames
' holds the column names, a SELECT over all of them and the same list as an array, all in one
' shared order.
Imports Torvovia.Core

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements Interfaces.IBulkTransactionClass
#Region "Filter Class"
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Filter Properties"

#Region "Mandatory Fields"

        ''' <summary>
        ''' A parameterized property: a plain assignment such as PalletNumber = "X" uses the default
        ''' "=" operator, while PalletNumber("&lt;&gt;") = "X" passes "&lt;&gt;" through to
        ''' SetFilter. Every property below follows the same pattern.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                ' Unlike the other properties, the column comes from Pallet.DISPLAY_FIELDNAME and
                ' not from a string literal, so this filter targets whatever column that constant
                ' names.
                SetFilter(Pallet.TABLE_NAME, Pallet.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
            Get
                ' Strings are read back with "" as the default argument, so a caller cannot tell
                ' an empty-string filter apart from that default by the value alone.
                Return GetFilterValue(Of String)(Pallet.TABLE_NAME, Pallet.DISPLAY_FIELDNAME, "")
            End Get
        End Property

        ''' <summary>
        ''' Integer columns use DbType.Int32 and read back with 0 as the default, so a stored value
        ''' of 0 looks the same as the default to a caller.
        ''' </summary>
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                ' The column name is a literal here, not FieldNames.PalletStatusId, so renaming
                ' the column means changing the setter, the getter and the FieldNames constant
                ' together.
                SetFilter(Pallet.TABLE_NAME, "PalletStatusId", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "PalletStatusId", 0)
            End Get
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "PalletTypeId", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "PalletTypeId", 0)
            End Get
        End Property
#End Region

#Region "Optional Fields"

        ''' <summary>
        ''' The properties in this region follow the same set/get pattern as the mandatory ones; the
        ''' region split is a grouping in the source and nothing in this class enforces it.
        ''' </summary>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "InwardsReceiptId", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "InwardsReceiptId", 0)
            End Get
        End Property

        Public Property TippedPackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "TippedPackrunId", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "TippedPackrunId", 0)
            End Get
        End Property

        ''' <summary>
        ''' This is the same column the constructor registers through
        ''' AddDefaultDeletedDateParameter, so setting it here or through DeletedDateRangeSet works
        ''' on a filter that already has that default parameter in place.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal Value As DateTime)
                SetFilter(Pallet.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
            Get
                ' Date columns read back with DateTime.MinValue as the default value.
                Return GetFilterValue(Of DateTime)(Pallet.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
        End Property

        ''' <summary>
        ''' Filters DeletedDate between two bounds with a single SetDateRange call instead of two
        ''' operator-based assignments, for example fromDate 1 Jan and toDate 31 Jan for deletions
        ''' in January.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, _
                              ByVal toDate As DateTime)
            SetDateRange(Pallet.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same equality-or-operator filter as the other properties; use CreatedDateTimeRangeSet
        ''' when both a lower and an upper bound are needed.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal Value As DateTime)
                SetFilter(Pallet.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of DateTime)(Pallet.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
        End Property

        ''' <summary>
        ''' Passes both bounds for CreatedDateTime to SetDateRange, the same way DeletedDateRangeSet
        ''' does for DeletedDate.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, _
                              ByVal toDate As DateTime)
            SetDateRange(Pallet.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The only array-typed filter; the byte array is handed to SetFilter as DbType.Binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Set(ByVal Value As Byte())
                SetFilter(Pallet.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
            Get
                ' The default for a byte array is Nothing rather than an empty array, so callers
                ' must check for Nothing before reading its length.
                Return GetFilterValue(Of Byte())(Pallet.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
        End Property

        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "SortOrder", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "SortOrder", 0)
            End Get
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "FacilityId", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "FacilityId", 0)
            End Get
        End Property

        ''' <summary>
        ''' FullPalletNumber, AlternatePalletNumber and ExternalPalletNumber are separate columns
        ''' from the one PalletNumber filters on, each with its own setter.
        ''' </summary>
        Public Property FullPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal Value As String)
                ' String columns use DbType.AnsiString throughout this class.
                SetFilter(Pallet.TABLE_NAME, "FullPalletNumber", DbType.AnsiString, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(Pallet.TABLE_NAME, "FullPalletNumber", "")
            End Get
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "ProductId", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "ProductId", 0)
            End Get
        End Property

        ''' <summary>
        ''' Boolean filters use DbType.Boolean and read back with False as the default, so a filter
        ''' set to False reads back the same as the default.
        ''' </summary>
        Public Property AllowMixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Set(ByVal Value As Boolean)
                SetFilter(Pallet.TABLE_NAME, "AllowMixedMaterial", DbType.Boolean, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Boolean)(Pallet.TABLE_NAME, "AllowMixedMaterial", False)
            End Get
        End Property

        Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Set(ByVal Value As Boolean)
                SetFilter(Pallet.TABLE_NAME, "MixedMaterial", DbType.Boolean, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Boolean)(Pallet.TABLE_NAME, "MixedMaterial", False)
            End Get
        End Property

        ''' <summary>
        ''' LocationRoomId, LocationRowId, LocationColumn, LocationColumnId, LocationHeightId and
        ''' LocationRoomAreaId each filter on their own column, and setting one does not set any of
        ''' the others.
        ''' </summary>
        Public Property LocationRoomId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "LocationRoomId", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "LocationRoomId", 0)
            End Get
        End Property

        Public Property LocationRowId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "LocationRowId", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "LocationRowId", 0)
            End Get
        End Property

        ''' <summary>
        ''' LocationColumn and LocationColumnId (further down) are two distinct columns, both
        ''' filtered as Int32.
        ''' </summary>
        Public Property LocationColumn(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "LocationColumn", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "LocationColumn", 0)
            End Get
        End Property

        ''' <summary>
        ''' Filters on a column holding another pallet's id, using the same Int32 pattern as the
        ''' other id columns.
        ''' </summary>
        Public Property SourcePalletId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(Pallet.TABLE_NAME, "SourcePalletId", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(Pallet.TABLE_NAME, "SourcePalletId", 0)
            End Get
        End Property

        Public Property PartPallet(Optional ByVal arithOperator As String = "=") As Boolean
            Set(ByVal Value As Boolean)
                SetFilter(Pallet.TABLE_NAME, "PartPallet", DbType.Boolean, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Boolean)(Pallet.TABLE_NAME, "PartPallet", False)
            End Get
        End Property

        ''' <summary>
        ''' Declared as Integer, which in Visual Basic is the same type as Int32, so this property
        ''' behaves exactly like the Int32 ones above.
        ''' </summary>
        Public Property HarvestEventId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(Pallet.TABLE_NAME, "HarvestEventId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(Pallet.TABLE_NAME, "HarvestEventId", 0)
            End Get
        End Property
        Public Property AllocatedPackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(Pallet.TABLE_NAME, "AllocatedPackrunId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(Pallet.TABLE_NAME, "AllocatedPackrunId", 0)
            End Get
        End Property
        Public Property StorageTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(Pallet.TABLE_NAME, "StorageTypeId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(Pallet.TABLE_NAME, "StorageTypeId", 0)
            End Get
        End Property
        Public Property PickTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(Pallet.TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(Pallet.TABLE_NAME, "PickTypeId", 0)
            End Get
        End Property

        ''' <summary>
        ''' Same AnsiString handling as PalletNumber, but the column is given as a literal.
        ''' </summary>
        Public Property AlternatePalletNumber(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(Pallet.TABLE_NAME, "AlternatePalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(Pallet.TABLE_NAME, "AlternatePalletNumber", "")
            End Get
        End Property
        ''' <summary>
        ''' Boolean filter on ExportedOverApi, with the same False default as the other flag
        ''' columns.
        ''' </summary>
        Public Property ExportedOverApi(Optional ByVal arithOperator As String = "=") As Boolean
            Set(ByVal value As Boolean)
                SetFilter(Pallet.TABLE_NAME, "ExportedOverApi", DbType.Boolean, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Boolean)(Pallet.TABLE_NAME, "ExportedOverApi", False)
            End Get
        End Property
        Public Property LocationColumnId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(Pallet.TABLE_NAME, "LocationColumnId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(Pallet.TABLE_NAME, "LocationColumnId", 0)
            End Get
        End Property
        Public Property LocationHeightId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(Pallet.TABLE_NAME, "LocationHeightId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(Pallet.TABLE_NAME, "LocationHeightId", 0)
            End Get
        End Property
        Public Property LocationRoomAreaId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(Pallet.TABLE_NAME, "LocationRoomAreaId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(Pallet.TABLE_NAME, "LocationRoomAreaId", 0)
            End Get
        End Property
        ''' <summary>
        ''' The last filter property; any new Pallet column needs a matching property here, a
        ''' constant in FieldNames, and entries in both OpenRecordSelect and ToArray.
        ''' </summary>
        Public Property ExternalPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(Pallet.TABLE_NAME, "ExternalPalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(Pallet.TABLE_NAME, "ExternalPalletNumber", "")
            End Get
        End Property

#End Region
#End Region

        ''' <summary>
        ''' Sets all the default values for the interface filter derived from base class
        ''' </summary>
        Public Sub New()
            ' ReSharper disable DoNotCallOverridableMethodsInConstructor
            AddDefaultDeletedDateParameter(Pallet.TABLE_NAME, "DeletedDate")
            ' ReSharper restore DoNotCallOverridableMethodsInConstructor

        End Sub
    End Class
#End Region

#Region "Field Names"
    ''' <summary>
    ''' Column-name constants for the Pallet table, kept in step by hand with the filter properties,
    ''' the SELECT text and the ToArray list.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and PalletId hold the same column name, so code can refer to the key either way.
        ''' </summary>
        Public Const Id As String = "PalletId"
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletStatusId As String = "PalletStatusId"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const TippedPackrunId As String = "TippedPackrunId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SortOrder As String = "SortOrder"
        Public Const FacilityId As String = "FacilityId"
        Public Const FullPalletNumber As String = "FullPalletNumber"
        Public Const ProductId As String = "ProductId"
        Public Const AllowMixedMaterial As String = "AllowMixedMaterial"
        Public Const MixedMaterial As String = "MixedMaterial"
        Public Const LocationRoomId As String = "LocationRoomId"
        Public Const LocationRowId As String = "LocationRowId"
        Public Const LocationColumn As String = "LocationColumn"
        Public Const SourcePalletId As String = "SourcePalletId"
        Public Const PartPallet As String = "PartPallet"
        Public Const HarvestEventId As String = "HarvestEventId"
        Public Const AllocatedPackrunId As String = "AllocatedPackrunId"
        Public Const StorageTypeId As String = "StorageTypeId"
        Public Const PickTypeId As String = "PickTypeId"
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"
        Public Const ExportedOverApi As String = "ExportedOverApi"
        Public Const LocationColumnId As String = "LocationColumnId"
        Public Const LocationHeightId As String = "LocationHeightId"
        Public Const LocationRoomAreaId As String = "LocationRoomAreaId"
        Public Const ExternalPalletNumber As String = "ExternalPalletNumber"
        ''' <summary>
        ''' Lists all thirty columns of [dbo].[Pallet] in the same order as ToArray, with no WHERE
        ''' clause and no ORDER BY. Adding, removing or reordering a column here calls for the same
        ''' change in ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, PalletStatusId, PalletTypeId, InwardsReceiptId, TippedPackrunId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder, FacilityId, FullPalletNumber, ProductId, AllowMixedMaterial, MixedMaterial, LocationRoomId, LocationRowId, LocationColumn, SourcePalletId, PartPallet, HarvestEventId, AllocatedPackrunId, StorageTypeId, PickTypeId, AlternatePalletNumber, ExportedOverApi, LocationColumnId, LocationHeightId, LocationRoomAreaId, ExternalPalletNumber FROM [dbo].[Pallet]"
        ''' <summary>
        ''' The array literal builds a new array on each call, so a caller that changes the returned
        ''' array does not affect later callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The first two entries are written as literals, not as FieldNames.PalletId and
            ' FieldNames.PalletNumber, so changing those two constants will not change this list.
            Return {"PalletId", "PalletNumber", FieldNames.PalletStatusId, FieldNames.PalletTypeId, FieldNames.InwardsReceiptId, FieldNames.TippedPackrunId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.SortOrder, FieldNames.FacilityId, FieldNames.FullPalletNumber, FieldNames.ProductId, FieldNames.AllowMixedMaterial, FieldNames.MixedMaterial, FieldNames.LocationRoomId, FieldNames.LocationRowId, FieldNames.LocationColumn, FieldNames.SourcePalletId, FieldNames.PartPallet, FieldNames.HarvestEventId, FieldNames.AllocatedPackrunId, FieldNames.StorageTypeId, FieldNames.PickTypeId, FieldNames.AlternatePalletNumber, FieldNames.ExportedOverApi, FieldNames.LocationColumnId, FieldNames.LocationHeightId, FieldNames.LocationRoomAreaId, FieldNames.ExternalPalletNumber}
        End Function
    End Class
#End Region

End Class
