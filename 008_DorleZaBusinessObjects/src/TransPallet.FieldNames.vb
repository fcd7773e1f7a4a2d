' Describes the TransPallet table in two ways: as typed filter properties that narrow a query, and
' as column-name constants used to build the record select. Each FilterArguments setter passes
' TABLE_NAME, a FieldNames constant, a DbType and the operator argument to the inherited
' SetFilter. Each getter reads the stored value back through GetFilterValue, with a fallback that
' suits its type. FieldNames joins its constants into OpenRecordSelect and lists the same columns
' in ToArray. Because of that, changing a name in FieldNames changes the filter column, the select
' list and most ToArray entries together.
Imports Torvovia.Core

Partial Public Class TransPallet
    Inherits BaseBusinessClass
    Implements Interfaces.IBulkTransactionClass

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The getter ignores arithOperator and looks the filter up by table and column only, so
        ''' TemperatureTypeId with any operator reads back the same value. 0 is the fallback handed
        ''' to GetFilterValue, and every integer filter below uses the same 0 fallback.
        ''' </summary>
        Public Property TemperatureTypeId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                ' A filter set to 0 and a filter never set both read back as 0, so the getter
                ' alone cannot tell the two apart.
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.TemperatureTypeId, 0)
            End Get
            Set(value As Integer)
                ' The property argument is the operator. "TemperatureTypeId = 3" filters with
                ' IS_EQUAL_TO_OPERATOR, while "TemperatureTypeId(op) = 3" sends op with the same
                ' value 3 and DbType.Int32.
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.TemperatureTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Pallet temperature is filtered as text, not as a number, so an ordering operator
        ''' compares strings character by character: "10" comes before "9".
        ''' </summary>
        Public Property PalletTemperatureValue(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As String
            Get
                ' The string filters use an empty string as their fallback rather than Nothing.
                Return Me.GetFilterValue(Of String)(TransPallet.TABLE_NAME, TransPallet.FieldNames.PalletTemperatureValue, "")
            End Get
            Set(value As String)
                ' DbType.AnsiString sends the value as a non-Unicode string, as the other text
                ' filters in this class do.
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.PalletTemperatureValue, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every integer property from here down follows the TemperatureTypeId pattern. Only the
        ''' FieldNames constant changes, always with DbType.Int32 and the caller's operator, so a
        ''' new integer filter should copy this shape.
        ''' </summary>
        Public Property PalletIndicatorId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.PalletIndicatorId, 0)
            End Get
            Set(value As Integer)
                ' The value goes to SetFilter unchanged, including 0 or a negative number. Nothing
                ' here treats 0 as clearing the filter, even though 0 is what the getter returns
                ' as its fallback.
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.PalletIndicatorId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletTreatmentId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.PalletTreatmentId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.PalletTreatmentId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HarvestEventId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.HarvestEventId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.HarvestEventId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property StorageTypeId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.StorageTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.StorageTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PickTypeId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.PickTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.PickTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This property holds one date with one operator; for a span of days use
        ''' DespatchDateRangeSet instead. Date.MinValue is the fallback returned by the getter.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Date
            Get
                ' In Visual Basic, Nothing assigned to a Date is Date.MinValue. A caller checking
                ' whether this filter came back empty therefore compares against Date.MinValue,
                ' not Nothing.
                Return Me.GetFilterValue(Of Date)(TransPallet.TABLE_NAME, TransPallet.FieldNames.DespatchDate, Date.MinValue)
            End Get
            Set(value As Date)
                ' A Date carries its time of day into the filter. For example, 5 March at 14:30 is
                ' a different value from 5 March at midnight, which matters for an equality
                ' operator.
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both bounds go to the DespatchDate column in a single SetDateRange call, instead of two
        ''' assignments to DespatchDate with different operators.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
            ' fromDate and toDate are handed over in that order, without being checked or swapped
            ' here. A fromDate later than toDate reaches SetDateRange exactly as given.
            SetDateRange(TransPallet.TABLE_NAME, TransPallet.FieldNames.DespatchDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' SourcePalletId is its own column, separate from PalletId, so filtering on one does not
        ''' match rows by the other.
        ''' </summary>
        Public Property SourcePalletId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                ' As with the other integer filters, 0 is passed through as a real value to match.
                ' It is not treated as "no source pallet".
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.SourcePalletId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.SourcePalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AlternatePalletNumber, ExternalPalletNumber, PalletNumber and FullPalletNumber are four
        ''' separate columns; a filter on one never matches a value stored in another.
        ''' </summary>
        Public Property AlternatePalletNumber(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As String
            Get
                ' The empty-string fallback means a filter deliberately set to "" reads the same
                ' as one that was never set.
                Return Me.GetFilterValue(Of String)(TransPallet.TABLE_NAME, TransPallet.FieldNames.AlternatePalletNumber, "")
            End Get
            Set(value As String)
                ' AnsiString filters compare as text, so an ordering operator puts "PN100" before
                ' "PN20" because the character 1 sorts before 2.
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.AlternatePalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DebitNoteId is filtered on its own column. CreditNoteId is a separate column in
        ''' FieldNames, and this property does not touch it.
        ''' </summary>
        Public Property DebitNoteId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.DebitNoteId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.DebitNoteId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LocationRoomAreaId is a column of its own, distinct from LocationRoomId, so setting this
        ''' filter places no condition on the room column.
        ''' </summary>
        Public Property LocationRoomAreaId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.LocationRoomAreaId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.LocationRoomAreaId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This filters the LocationColumnId column, which is distinct from the LocationColumn
        ''' column in FieldNames.
        ''' </summary>
        Public Property LocationColumnId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.LocationColumnId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.LocationColumnId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Together with LocationRoomAreaId and LocationColumnId, this gives three location filters
        ''' keyed by Id. Each one maps to its own FieldNames constant.
        ''' </summary>
        Public Property LocationHeightId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.LocationHeightId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.LocationHeightId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductIssueId(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TransPallet.TABLE_NAME, TransPallet.FieldNames.ProductIssueId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.ProductIssueId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ExternalPalletNumber is the last of the filtered columns, matching its position as the
        ''' last constant in FieldNames and the last entry in OpenRecordSelect and ToArray.
        ''' </summary>
        Public Property ExternalPalletNumber(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As String
            Get
                Return Me.GetFilterValue(Of String)(TransPallet.TABLE_NAME, TransPallet.FieldNames.ExternalPalletNumber, "")
            End Get
            Set(value As String)
                ' The value is handed to SetFilter as given. A Nothing value is not turned into an
                ' empty string here, even though the getter falls back to "".
                SetFilter(TransPallet.TABLE_NAME, TransPallet.FieldNames.ExternalPalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = BaseFilterArguments.IS_EQUAL_TO_OPERATOR) As Date
            Get
                Return Date.MinValue
            End Get
            Set(value As Date)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names of the TransPallet table. They are constants so that OpenRecordSelect can be
    ''' concatenated from them at compile time.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and TransPalletId both name TransPalletID. OpenRecordSelect lists the key once,
        ''' through Id, so renaming the key column means changing both constants.
        ''' </summary>
        Public Const Id As String = "TransPalletID"
        Public Const TransPalletId As String = "TransPalletID"
        ''' <summary>
        ''' Each constant holds the column name exactly as it appears in the SQL built below,
        ''' including the mixed "ID" and "Id" endings, which are kept as they stand.
        ''' </summary>
        Public Const TransHeaderId As String = "TransHeaderID"
        Public Const PalletId As String = "PalletID"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletStatusId As String = "PalletStatusID"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const DespatchId As String = "DespatchID"
        Public Const SortOrder As String = "SortOrder"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const FacilityId As String = "FacilityId"
        Public Const TippedPackrunId As String = "TippedPackrunId"
        ''' <summary>
        ''' FullPalletNumber is one of the four pallet-number columns. Unlike AlternatePalletNumber
        ''' and ExternalPalletNumber, it has no text filter property in FilterArguments above.
        ''' </summary>
        Public Const FullPalletNumber As String = "FullPalletNumber"
        ''' <summary>
        ''' AllowMixedMaterial and MixedMaterial are two separate columns, and both are read by
        ''' OpenRecordSelect. Neither is used by a FilterArguments property above.
        ''' </summary>
        Public Const AllowMixedMaterial As String = "AllowMixedMaterial"
        Public Const MixedMaterial As String = "MixedMaterial"
        ''' <summary>
        ''' LocationRoomId and LocationRowId are selected and returned by ToArray, but no
        ''' FilterArguments property above uses them.
        ''' </summary>
        Public Const LocationRoomId As String = "LocationRoomId"
        Public Const LocationRowId As String = "LocationRowId"
        ''' <summary>
        ''' LocationColumn and LocationColumnId are different columns, and both are selected. In
        ''' ToArray's zero-based result, LocationColumn sits at index 18 and LocationColumnId at
        ''' index 41.
        ''' </summary>
        Public Const LocationColumn As String = "LocationColumn"
        Public Const CreditNoteId As String = "CreditNoteId"
        Public Const TruckLoadId As String = "TruckLoadId"
        Public Const LoadedDate As String = "LoadedDate"
        Public Const TruckLoadPosition As String = "TruckLoadPosition"
        Public Const CustomerId As String = "CustomerId"
        Public Const OrderId As String = "OrderId"
        Public Const PartialReturn As String = "PartialReturn"
        Public Const MarketId As String = "MarketId"
        Public Const SkipReceiptValidation As String = "SkipReceiptValidation"
        Public Const Weight As String = "Weight"
        ''' <summary>
        ''' Each constant from TemperatureTypeId through ExternalPalletNumber is used by exactly one
        ''' FilterArguments property, except DespatchDate, which has two filter members. The
        ''' properties appear in the same order as these constants.
        ''' </summary>
        Public Const TemperatureTypeId As String = "TemperatureTypeId"
        Public Const PalletTemperatureValue As String = "PalletTemperatureValue"
        Public Const PalletIndicatorId As String = "PalletIndicatorId"
        Public Const PalletTreatmentId As String = "PalletTreatmentId"
        Public Const HarvestEventId As String = "HarvestEventId"
        Public Const StorageTypeId As String = "StorageTypeId"
        Public Const PickTypeId As String = "PickTypeId"
        ''' <summary>
        ''' DespatchDate feeds both the DespatchDate property, which takes one value with an
        ''' operator, and DespatchDateRangeSet, which takes two bounds.
        ''' </summary>
        Public Const DespatchDate As String = "DespatchDate"
        Public Const SourcePalletId As String = "SourcePalletId"
        ''' <summary>
        ''' Of the four pallet-number columns, AlternatePalletNumber and ExternalPalletNumber are
        ''' the two with filter properties. Both are sent as AnsiString and fall back to "".
        ''' </summary>
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"
        Public Const DebitNoteId As String = "DebitNoteId"
        Public Const LocationRoomAreaId As String = "LocationRoomAreaId"
        Public Const LocationColumnId As String = "LocationColumnId"
        Public Const LocationHeightId As String = "LocationHeightId"
        Public Const ProductIssueId As String = "ProductIssueId"
        ''' <summary>
        ''' ExternalPalletNumber is the last column in OpenRecordSelect, followed there by the space
        ''' before FROM rather than a comma. A column appended after it needs a ", " inserted
        ''' between them, and a matching entry at the end of ToArray.
        ''' </summary>
        Public Const ExternalPalletNumber As String = "ExternalPalletNumber"
        Public Const DeletedDate As String = ""

        ''' <summary>
        ''' The column order here matches ToArray, so add or remove a column in both places
        ''' together. The trailing " " separates the last column name from FROM, because the list
        ''' ends without a comma. Column names are not bracketed, unlike the table name, so a name
        ''' that is a reserved word or contains a space would need brackets here.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " &
                                                  Id & ", " &
                                                  TransHeaderId & ", " &
                                                  PalletId & ", " &
                                                  PalletNumber & ", " &
                                                  PalletStatusId & ", " &
                                                  PalletTypeId & ", " &
                                                  CreatedDateTime & ", " &
                                                  ConcurTimeStamp & ", " &
                                                  DespatchId & ", " &
                                                  SortOrder & ", " &
                                                  InwardsReceiptId & ", " &
                                                  FacilityId & ", " &
                                                  TippedPackrunId & ", " &
                                                  FullPalletNumber & ", " &
                                                  AllowMixedMaterial & ", " &
                                                  MixedMaterial & ", " &
                                                  LocationRoomId & ", " &
                                                  LocationRowId & ", " &
                                                  LocationColumn & ", " &
                                                  CreditNoteId & ", " &
                                                  TruckLoadId & ", " &
                                                  LoadedDate & ", " &
                                                  TruckLoadPosition & ", " &
                                                  CustomerId & ", " &
                                                  OrderId & ", " &
                                                  PartialReturn & ", " &
                                                  MarketId & ", " &
                                                  SkipReceiptValidation & ", " &
                                                  Weight & ", " &
                                                  TemperatureTypeId & ", " &
                                                  PalletTemperatureValue & ", " &
                                                  PalletIndicatorId & ", " &
                                                  PalletTreatmentId & ", " &
                                                  HarvestEventId & ", " &
                                                  StorageTypeId & ", " &
                                                  PickTypeId & ", " &
                                                  DespatchDate & ", " &
                                                  SourcePalletId & ", " &
                                                  AlternatePalletNumber & ", " &
                                                  DebitNoteId & ", " &
                                                  LocationRoomAreaId & ", " &
                                                  LocationColumnId & ", " &
                                                  LocationHeightId & ", " &
                                                  ProductIssueId & ", " &
                                                  ExternalPalletNumber &
                                                  " " &
                                                  "FROM [dbo].[TransPallet]"

        ''' <summary>
        ''' Returns the same 45 columns in the same order as OpenRecordSelect. A new array is built
        ''' on every call, so a caller can change its copy without affecting other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The first and fourth entries are string literals equal to Id and PalletNumber. They
            ' will not follow if those constants are changed.
            Return New String() {"TransPalletID",
                                 TransHeaderId,
                                 PalletId,
                                 "PalletNumber",
                                 PalletStatusId,
                                 PalletTypeId,
                                 CreatedDateTime,
                                 ConcurTimeStamp,
                                 DespatchId,
                                 SortOrder,
                                 InwardsReceiptId,
                                 FacilityId,
                                 TippedPackrunId,
                                 FullPalletNumber,
                                 AllowMixedMaterial,
                                 MixedMaterial,
                                 LocationRoomId,
                                 LocationRowId,
                                 LocationColumn,
                                 CreditNoteId,
                                 TruckLoadId,
                                 LoadedDate,
                                 TruckLoadPosition,
                                 CustomerId,
                                 OrderId,
                                 PartialReturn,
                                 MarketId,
                                 SkipReceiptValidation,
                                 Weight,
                                 TemperatureTypeId,
                                 PalletTemperatureValue,
                                 PalletIndicatorId,
                                 PalletTreatmentId,
                                 HarvestEventId,
                                 StorageTypeId,
                                 PickTypeId,
                                 DespatchDate,
                                 SourcePalletId,
                                 AlternatePalletNumber,
                                 DebitNoteId,
                                 LocationRoomAreaId,
                                 LocationColumnId,
                                 LocationHeightId,
                                 ProductIssueId,
                                 ExternalPalletNumber}
        End Function

    End Class

End Class
