' Names the TransPack table's columns and builds filters on them. FieldNames holds one string
' constant per column. Its ToArray method and its OpenRecordSelect query list the same 74 columns
' in the same order. FilterArguments exposes typed properties, each tied to one FieldNames
' constant and one DbType. A property's setter records a value and an operator through the base
' class's SetFilter. Its getter reads that value back through GetFilterValue, using the same table
' and column pair. FilterArguments therefore relies on FieldNames for every column it names, and
' changing a constant's text changes both the filter column and the listed column.
Partial Public Class TransPack
    Inherits Torvovia.Core.BaseBusinessClass

    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Every filter property follows this shape. The setter passes the value, its DbType and
        ''' the arithOperator text to SetFilter, against TABLE_NAME and the column named in
        ''' FieldNames. The getter reads the value back through GetFilterValue with a typed
        ''' fallback. The getter never uses arithOperator, so PalletSpaces("&gt;") reads the same as
        ''' PalletSpaces().
        ''' </summary>
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The type argument, the 0D fallback and the DbType.Decimal in the setter all
                ' agree. The D suffix makes the fallback a Decimal literal to match Of Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PalletSpaces, 0D)
            End Get
            Set(ByVal value As Decimal)
                ' The DbType given here matches the property type: Decimal for amounts, Int32 for
                ' IDs, String for text and Boolean for flags. A new filter property should keep
                ' that pairing with its FieldNames column.
                SetFilter(TABLE_NAME, FieldNames.PalletSpaces, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The operator text reaches SetFilter unchanged, and this class does not check it. A
        ''' caller that wants anything other than equality passes it in the brackets, e.g.
        ''' ChepDocketNumber("&lt;&gt;") = value.
        ''' </summary>
        Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter and the setter pass the identical TABLE_NAME and column pair. That
                ' shared pair is what lets a value set through this property be read back through
                ' it.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ChepDocketNumber, "")
            End Get
            Set(ByVal value As String)
                ' A String value reaches SetFilter as given, Nothing included. This class adds no
                ' trimming or length rule of its own.
                SetFilter(TABLE_NAME, FieldNames.ChepDocketNumber, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Integer ID filters all follow this pattern: DbType.Int32 in the setter and 0 as the
        ''' getter's fallback. The column text is whatever FieldNames.PackrunChargeTypeId holds,
        ''' here with a lower-case "Id" ending.
        ''' </summary>
        Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunChargeTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Writing args.PackrunChargeTypeId = 3 with no brackets supplies the default "=".
                ' The stored filter is then an equality test on this column with the value 3.
                SetFilter(TABLE_NAME, FieldNames.PackrunChargeTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Boolean flags use DbType.Boolean with a False fallback. A caller who sets False to match
        ''' a cleared flag passes the same value the getter falls back to.
        ''' </summary>
        Public Property LoadingComplete(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.LoadingComplete, False)
            End Get
            Set(ByVal value As Boolean)
                ' The operator is still forwarded for a Boolean. This class does not limit which
                ' operators make sense for a flag.
                SetFilter(TABLE_NAME, FieldNames.LoadingComplete, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property InProgress(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.InProgress, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.InProgress, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same Int32 pattern as the other IDs. Only the FieldNames constant changes from one
        ''' property to the next.
        ''' </summary>
        Public Property PackagingTransTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingTransTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingTransTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The String fallback mirrors ChepDocketNumber. ExternalPackNumber is a separate column
        ''' from PackNumber, so filtering here does not touch PackNumber.
        ''' </summary>
        Public Property ExternalPackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalPackNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalPackNumber, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PayrollExported is a different column from Exported. Each flag has its own FieldNames
        ''' constant.
        ''' </summary>
        Public Property PayrollExported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.PayrollExported, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.PayrollExported, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' FieldNames.PickerId holds "PickerID" with a capital D. OldPickerId's constant uses "Id".
        ''' Each property sends the constant's exact text, so the casing seen by SetFilter differs
        ''' between the two.
        ''' </summary>
        Public Property PickerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickerId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' OldPickerId is its own column with its own filter. Setting PickerId does not set or
        ''' clear this one.
        ''' </summary>
        Public Property OldPickerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OldPickerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OldPickerId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PickRateId and OldPickRateId are separate columns. A filter on one leaves the other
        ''' unchanged.
        ''' </summary>
        Public Property PickRateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickRateId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickRateId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeletedDate keeps only the public signature. The getter always returns Nothing, which is
        ''' the default Date value. The setter discards the value, so no filter is added and the
        ''' operator is ignored.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Nothing
            End Get
            Set(value As Date)
                'Here for backward compatibility
            End Set
        End Property


        ''' <summary>
        ''' Same Int32 pattern. In ToArray and OpenRecordSelect this column sits after PickRateId,
        ''' not in the order the properties appear here.
        ''' </summary>
        Public Property TempPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TempPalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TempPalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' DebitNoteId follows the Int32 pattern. DebitRate below is a Decimal on a different
        ''' column.
        ''' </summary>
        Public Property DebitNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DebitNoteId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DebitNoteId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DebitRate is the one filter property here whose column appears in the middle of ToArray,
        ''' beside CreditRate. Every other property's column comes from PalletSpaces onward.
        ''' </summary>
        Public Property DebitRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.DebitRate, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.DebitRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FairTrade is a Boolean flag. It uses the same DbType.Boolean and False fallback as
        ''' LoadingComplete.
        ''' </summary>
        Public Property FairTrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.FairTrade, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.FairTrade, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This column is the last one in both ToArray and OpenRecordSelect.
        ''' </summary>
        Public Property PrintingStationAreaId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PrintingStationAreaId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrintingStationAreaId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' FieldPackQualityId and OldFieldPackQualityId are independent filters. Each one reads and
        ''' writes only its own column.
        ''' </summary>
        Public Property FieldPackQualityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FieldPackQualityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FieldPackQualityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same Int32 pattern, paired with FieldPackQualityId above.
        ''' </summary>
        Public Property OldFieldPackQualityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OldFieldPackQualityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OldFieldPackQualityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same Int32 pattern, paired with PickRateId.
        ''' </summary>
        Public Property OldPickRateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OldPickRateId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OldPickRateId, DbType.Int32, value, arithOperator)
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Each constant is a TransPack column name. The same names appear again in ToArray and
    ''' OpenRecordSelect, so an added or renamed column has to be changed in all three places.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and TransPackId hold the same column name. ToArray lists it once, through Id, so the
        ''' array carries no duplicate.
        ''' </summary>
        Public Const [Id] As String = "TransPackID"
        ''' <summary>
        ''' This has the same text as Id. Code that compares column names as strings sees the two as
        ''' equal, so either one names the key column in a filter.
        ''' </summary>
        Public Const TransPackId As String = "TransPackID"
        ''' <summary>
        ''' The constants from here up to ReasonForLossId end in upper-case "ID". From BatchId
        ''' onward most use "Id". Each constant's text has to match the spelling used in
        ''' OpenRecordSelect.
        ''' </summary>
        Public Const TransHeaderId As String = "TransHeaderID"
        Public Const PackId As String = "PackID"
        Public Const PackNumber As String = "PackNumber"
        Public Const PlantingId As String = "PlantingID"
        Public Const PackrunId As String = "PackrunID"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const ProductId As String = "ProductID"
        Public Const PalletId As String = "PalletID"
        Public Const PackStatusId As String = "PackStatusID"
        Public Const PackedOrderLineId As String = "PackedOrderLineID"
        Public Const ReTippedPackrunId As String = "ReTippedPackrunID"
        Public Const PackJobId As String = "PackJobID"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        ''' <summary>
        ''' ConcurTimeStamp is read like any other column through ToArray and OpenRecordSelect.
        ''' Nothing in this file filters on it.
        ''' </summary>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const OrderId As String = "OrderID"
        Public Const DespatchStatusId As String = "DespatchStatusID"
        Public Const Truck As String = "Truck"
        Public Const Driver As String = "Driver"
        Public Const EntityAddressId As String = "EntityAddressID"
        Public Const DeliveryNote As String = "DeliveryNote"
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchOrderLineId As String = "DespatchOrderLineID"
        Public Const ReasonForLossId As String = "ReasonForLossID"
        Public Const WriteOffValue As String = "WriteOffValue"
        Public Const ConsignmentId As String = "ConsignmentID"
        Public Const SupplierId As String = "SupplierID"
        Public Const Exported As String = "Exported"
        Public Const LocalTransportCompanyId As String = "LocalTransportCompanyID"
        Public Const OutofTownTransportCompanyId As String = "OutofTownTransportCompanyID"
        ''' <summary>
        ''' The constant's name and text keep the column's spelling exactly as OpenRecordSelect
        ''' lists it. Renaming one without the others would break the match between them.
        ''' </summary>
        Public Const CharageableFreight As String = "CharageableFreight"
        Public Const Reprint As String = "Reprint"
        Public Const Contract As String = "Contract"
        ''' <summary>
        ''' BatchId is where the "Id" suffix casing begins. Compare PackrunId above, whose text is
        ''' "PackrunID".
        ''' </summary>
        Public Const BatchId As String = "BatchId"
        Public Const FacilityId As String = "FacilityId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const Weight As String = "Weight"
        Public Const DespatchPackId As String = "DespatchPackId"
        Public Const CreditNoteId As String = "CreditNoteId"
        Public Const CreditRate As String = "CreditRate"
        Public Const DebitRate As String = "DebitRate"
        Public Const ReworkRunPackId As String = "ReworkRunPackId"
        Public Const ReworkResultId As String = "ReworkResultId"
        Public Const ReworkRunId As String = "ReworkRunId"
        Public Const CustomerId As String = "CustomerId"
        Public Const PackrunQcLotId As String = "PackrunQcLotId"
        Public Const CustomerPackingNumber As String = "CustomerPackingNumber"
        ''' <summary>
        ''' The name uses "Gst" but the text is "GSTApplicable", which matches OpenRecordSelect.
        ''' Callers get the column text, not the constant's name.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const DisplayUntilDate As String = "DisplayUntilDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const FirstPackAdded As String = "FirstPackAdded"
        Public Const LastPackRemoved As String = "LastPackRemoved"
        Public Const PalletSpaces As String = "PalletSpaces"
        Public Const ChepDocketNumber As String = "ChepDocketNumber"
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        Public Const LoadingComplete As String = "LoadingComplete"
        Public Const InProgress As String = "InProgress"
        Public Const PackagingTransTypeId As String = "PackagingTransTypeId"
        Public Const ExternalPackNumber As String = "ExternalPackNumber"
        ''' <summary>
        ''' PickerID keeps an upper-case "ID" even though the constants around it use "Id".
        ''' </summary>
        Public Const PickerId As String = "PickerID"
        Public Const OldPickerId As String = "OldPickerId"
        Public Const PayrollExported As String = "PayrollExported"
        Public Const FieldPackQualityId As String = "FieldPackQualityId"
        ''' <summary>
        ''' Declaration order here does not set column order. ToArray and OpenRecordSelect place
        ''' TempPalletId and DebitNoteId after PickRateId, and put PrintingStationAreaId last.
        ''' </summary>
        Public Const TempPalletId As String = "TempPalletId"
        Public Const DebitNoteId As String = "DebitNoteId"
        Public Const PrintingStationAreaId As String = "PrintingStationAreaId"
        Public Const OldFieldPackQualityId As String = "OldFieldPackQualityId"
        Public Const OldPickRateId As String = "OldPickRateId"
        Public Const PickRateId As String = "PickRateId"
        ''' <summary>
        ''' SequenceNumber appears in ToArray and OpenRecordSelect between DebitNoteId and
        ''' FairTrade, but no filter property in FilterArguments uses it.
        ''' </summary>
        Public Const SequenceNumber As String = "SequenceNumber"
        Public Const FairTrade As String = "FairTrade"

        ''' <summary>
        ''' Returns 74 column names, key first, in the same order as OpenRecordSelect. A new list
        ''' and array are built on every call, so a caller may change the result without affecting
        ''' later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' A List lets entries be added one at a time before a single copy into an array at the
            ' end.
            Dim fields As New List(Of String)
            ' Id comes first so the key column leads the array, matching OpenRecordSelect.
            ' TransPackId is never added, so the key column text appears only once.
            fields.Add(FieldNames.Id)
            fields.Add(FieldNames.TransHeaderId)
            fields.Add(FieldNames.PackId)
            fields.Add(FieldNames.PackNumber)
            fields.Add(FieldNames.PlantingId)
            fields.Add(FieldNames.PackrunId)
            fields.Add(FieldNames.PackedOnDate)
            fields.Add(FieldNames.BestBeforeDate)
            fields.Add(FieldNames.ProductId)
            fields.Add(FieldNames.PalletId)
            fields.Add(FieldNames.PackStatusId)
            fields.Add(FieldNames.PackedOrderLineId)
            fields.Add(FieldNames.ReTippedPackrunId)
            fields.Add(FieldNames.PackJobId)
            fields.Add(FieldNames.DespatchDate)
            fields.Add(FieldNames.CreatedDateTime)
            ' Position 17 of 74 here and in OpenRecordSelect. Keeping positions aligned means
            ' inserting at the same spot in both lists.
            fields.Add(FieldNames.ConcurTimeStamp)
            fields.Add(FieldNames.DespatchRef)
            fields.Add(FieldNames.OrderId)
            fields.Add(FieldNames.DespatchStatusId)
            fields.Add(FieldNames.Truck)
            fields.Add(FieldNames.Driver)
            fields.Add(FieldNames.EntityAddressId)
            fields.Add(FieldNames.DeliveryNote)
            fields.Add(FieldNames.DespatchId)
            fields.Add(FieldNames.DespatchOrderLineId)
            fields.Add(FieldNames.ReasonForLossId)
            fields.Add(FieldNames.WriteOffValue)
            fields.Add(FieldNames.ConsignmentId)
            fields.Add(FieldNames.SupplierId)
            fields.Add(FieldNames.Exported)
            fields.Add(FieldNames.LocalTransportCompanyId)
            fields.Add(FieldNames.OutofTownTransportCompanyId)
            ' This uses the same spelling as the constant and the query, so all three keep
            ' matching.
            fields.Add(FieldNames.CharageableFreight)
            fields.Add(FieldNames.Reprint)
            fields.Add(FieldNames.Contract)
            fields.Add(FieldNames.BatchId)
            fields.Add(FieldNames.FacilityId)
            fields.Add(FieldNames.InwardsReceiptId)
            fields.Add(FieldNames.Weight)
            fields.Add(FieldNames.DespatchPackId)
            fields.Add(FieldNames.CreditNoteId)
            fields.Add(FieldNames.CreditRate)
            ' DebitRate comes right after CreditRate here. Its filter property in FilterArguments
            ' uses DbType.Decimal.
            fields.Add(FieldNames.DebitRate)
            fields.Add(FieldNames.ReworkRunPackId)
            fields.Add(FieldNames.ReworkResultId)
            fields.Add(FieldNames.ReworkRunId)
            fields.Add(FieldNames.CustomerId)
            fields.Add(FieldNames.PackrunQcLotId)
            fields.Add(FieldNames.CustomerPackingNumber)
            fields.Add(FieldNames.GstApplicable)
            fields.Add(FieldNames.DisplayUntilDate)
            fields.Add(FieldNames.HarvestDate)
            fields.Add(FieldNames.FirstPackAdded)
            fields.Add(FieldNames.LastPackRemoved)
            ' From here to the end, every column except SequenceNumber has a filter property in
            ' FilterArguments. Before this line, only DebitRate does.
            fields.Add(FieldNames.PalletSpaces)
            fields.Add(FieldNames.ChepDocketNumber)
            fields.Add(FieldNames.PackrunChargeTypeId)
            fields.Add(FieldNames.LoadingComplete)
            fields.Add(FieldNames.InProgress)
            fields.Add(FieldNames.PackagingTransTypeId)
            fields.Add(FieldNames.ExternalPackNumber)
            ' The order here is PickerId, OldPickerId, PayrollExported, FieldPackQualityId. This
            ' differs from the declaration order of the constants but matches OpenRecordSelect.
            fields.Add(FieldNames.PickerId)
            fields.Add(FieldNames.OldPickerId)
            fields.Add(FieldNames.PayrollExported)
            fields.Add(FieldNames.FieldPackQualityId)
            fields.Add(FieldNames.OldFieldPackQualityId)
            fields.Add(FieldNames.OldPickRateId)
            fields.Add(FieldNames.PickRateId)
            fields.Add(FieldNames.TempPalletId)
            fields.Add(FieldNames.DebitNoteId)
            ' SequenceNumber sits between DebitNoteId and FairTrade, as it does in
            ' OpenRecordSelect.
            fields.Add(FieldNames.SequenceNumber)
            fields.Add(FieldNames.FairTrade)
            ' This is the last of the 74 entries. A new column appended here should also be
            ' appended just before FROM in OpenRecordSelect, so both lists keep the same order.
            fields.Add(FieldNames.PrintingStationAreaId)

            ' List.ToArray copies the entries into a new 74-element array. Later changes to that
            ' array do not reach the list, and the list is discarded anyway.
            Return fields.ToArray
        End Function

        ''' <summary>
        ''' Empty because no column backs it. It is left out of ToArray and OpenRecordSelect, and
        ''' the DeletedDate filter property does not read it.
        ''' </summary>
        Public Const DeletedDate As String = ""

        ''' <summary>
        ''' Lists the same columns as ToArray, in the same order. It has no WHERE or ORDER BY, so on
        ''' its own it returns every TransPack row in whatever order the server picks.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TransPackID, TransHeaderID, PackID, PackNumber, PlantingID, PackrunID" &
                                                  ", PackedOnDate, BestBeforeDate, ProductID, PalletID, PackStatusID" &
                                                  ", PackedOrderLineID, ReTippedPackrunID, PackJobID, DespatchDate" &
                                                  ", CreatedDateTime, ConcurTimeStamp, DespatchRef, OrderID" &
                                                  ", DespatchStatusID, Truck, Driver, EntityAddressID, DeliveryNote" &
                                                  ", DespatchID, DespatchOrderLineID, ReasonForLossID, WriteOffValue" &
                                                  ", ConsignmentID, SupplierID, Exported, LocalTransportCompanyID" &
                                                  ", OutofTownTransportCompanyID, CharageableFreight, Reprint, Contract" &
                                                  ", BatchId, FacilityId, InwardsReceiptId, Weight, DespatchPackId, CreditNoteId" &
                                                  ", CreditRate, DebitRate, ReworkRunPackId, ReworkResultId, ReworkRunId" &
                                                  ", CustomerId, PackrunQcLotId, CustomerPackingNumber, GSTApplicable" &
                                                  ", DisplayUntilDate, HarvestDate, FirstPackAdded, LastPackRemoved" &
                                                  ", PalletSpaces, ChepDocketNumber, PackrunChargeTypeId" &
                                                  ", LoadingComplete, InProgress, PackagingTransTypeId, ExternalPackNumber" &
                                                  ", PickerID, OldPickerId, PayrollExported, FieldPackQualityId, OldFieldPackQualityId, OldPickRateId, PickRateId, TempPalletId, DebitNoteId" &
                                                  ", SequenceNumber, FairTrade, PrintingStationAreaId" &
                                                  " FROM [dbo].[TransPack]"

    End Class


End Class
