' Pallet report and batch summary criteria classes, nested in ReportDataFactory, expose typed
' filter members over the FilterArguments base class. Each filter property and setter funnels into
' the base's SetFilter, GetFilterValue, GetFilterParameter or HasDynamicParameter, keyed by
' ViewTableName and a field-name string. Scalar properties read and write one value with an
' optional comparison operator and build a readable description from it. The plural Ids properties
' read a stored value back as a list, whether one value or a list was stored. The Set...Ids
' methods store a list with equality plus a description built from matching display codes.
Imports System.Windows.Forms
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Linq.SqlClient
Imports DorleZa.IntegrationsController
Imports DorleZa.MYOBApiCommunication
Imports MYOBAPIAuthentication.OAuth2Client
Imports DorleZa.RegistryWrapWCF

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PalletReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Reads and writes a single pack product group id filter. The operator argument only
        ''' shapes the value and description passed on set, and the getter ignores it. For example,
        ''' PackProductGroupId("&gt;=") = 7 passes 7 with "&gt;=" and the description
        ''' "PackProductGroup &gt;= 7".
        ''' </summary>
        Property PackProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is handed over as the fallback. Because 0 is also an Integer that can be
                ' stored, use GetFilterParameter when an unset filter must be told apart from an
                ' id of 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProductGroupId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackProductGroupId", DbType.Int32, value, arithOperator, "PackProductGroup " & arithOperator & " " & Convert.ToString(value), "PackProductGroupId")
            End Set
        End Property

        ''' <summary>
        ''' Exposes the same PackProductGroupId key as a list. A value stored by the scalar property
        ''' and a list stored by SetPackProductGroupIds are therefore read through one path.
        ''' </summary>
        Property PackProductGroupIds As List(Of Object)
            Get
                Dim prm As FilterParameter = GetFilterParameter("PackProductGroupId")
                ' When no parameter is stored, this returns a new empty list rather than Nothing,
                ' so callers can test Count without a null check.
                If prm Is Nothing Then Return New List(Of Object)
                Dim idList As New List(Of Object)
                ' A stored IList is copied item by item into a new list, so changing the result
                ' leaves the stored filter's list untouched. A single stored value, such as 7 from
                ' the scalar setter, comes back as the one-item list {7}.
                If TypeOf prm.FieldValue Is IList Then
                    For Each item In DirectCast(prm.FieldValue, IList)
                        idList.Add(item)
                    Next
                Else
                    idList.Add(prm.FieldValue)
                End If
                Return idList
            End Get
            Set(value As List(Of Object))
                ' Assigning a list passes it with equality and no description text.
                ' SetPackProductGroupIds also builds a description from the codes.
                SetFilter(ViewTableName, "PackProductGroupId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores a list of ids together with a description built from their display codes. Values
        ''' and codes are separate lists, and nothing here checks that their counts or order line
        ''' up.
        ''' </summary>
        Public Sub SetPackProductGroupIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                ' For example, codes {"A1", "B2"} join to "A1, B2" and become "PackProductGroup =
                ' (A1, B2)". An empty codes list joins to an empty string, fails the length check
                ' and is passed on empty.
                If Len(strCodes) > 0 Then strCodes = "PackProductGroup = (" & strCodes & ")"
            Else
                ' A missing codes list gives an empty description rather than Nothing, the same
                ' result as an empty list.
                strCodes = String.Empty
            End If
            SetFilter(ViewTableName, "PackProductGroupId", DbType.Int32, values, "=", strCodes, "PackProductGroupId")
        End Sub

        ''' <summary>
        ''' Column-name strings for pallet criteria and result fields, kept in one place so callers
        ''' share one spelling instead of repeating literals.
        ''' </summary>
        Public Class FieldNames
            Public Const PalletId = "PalletId"
            Public Const PalletNumber = "PalletNumber"
            Public Const FullPalletNumber = "FullPalletNumber"
            Public Const AllowMixedMaterial = "AllowMixedMaterial"
            Public Const MixedMaterial = "MixedMaterial"
            ''' <summary>
            ''' The value ends in "ID" while the constant name ends in "Id". Callers receive the
            ''' string as written, and the same holds for PalletTypeId, BrandId and DespatchId.
            ''' </summary>
            Public Const PalletStatusId = "PalletStatusID"
            Public Const PalletStatusDescription = "PalletStatusDescription"
            Public Const PalletTypeId = "PalletTypeID"
            Public Const PalletTypeCode = "PalletTypeCode"
            Public Const PalletTypeDescription = "PalletTypeDescription"
            Public Const IsBinPalletType = "IsBinPalletType"
            Public Const FacilityId = "FacilityId"
            Public Const FacilityCode = "FacilityCode"
            Public Const FacilityDescription = "FacilityDescription"
            Public Const ProductId = "ProductId"
            Public Const ProductCode = "ProductCode"
            Public Const ProductDescription = "ProductDescription"
            Public Const VarietyId = "VarietyId"
            Public Const VarietyCode = "VarietyCode"
            Public Const VarietyDescription = "VarietyDescription"
            Public Const GradeId = "GradeId"
            Public Const GradeCode = "GradeCode"
            Public Const GradeDescription = "GradeDescription"
            Public Const ProduceId = "ProduceId"
            Public Const ProduceCode = "ProduceCode"
            Public Const ProduceDescription = "ProduceDescription"
            Public Const HandlingUnitId = "HandlingUnitId"
            Public Const HandlingUnitCode = "HandlingUnitCode"
            Public Const HandlingUnitDescription = "HandlingUnitDescription"
            Public Const ProductSizeId = "ProductSizeId"
            Public Const ProductSizeCode = "ProductSizeCode"
            Public Const ProductSizeDescription = "ProductSizeDescription"
            Public Const ProductColourId = "ProductColourId"
            Public Const ProductColourCode = "ProductColourCode"
            Public Const ProductColourDescription = "ProductColourDescription"
            Public Const BrandId = "BrandID"
            Public Const BrandCode = "BrandCode"
            Public Const BrandDescription = "BrandDescription"
            Public Const PickingMethodId = "PickingMethodId"
            Public Const LocationRoomId = "LocationRoomId"
            Public Const PickingMethodCode = "PickingMethodCode"
            Public Const LocationRoomCode = "LocationRoomCode"
            Public Const PickingMethodDescription = "PickingMethodDescription"
            Public Const LocationRoomDescription = "LocationRoomDescription"
            Public Const LocationRowId = "LocationRowId"
            Public Const LocationRowCode = "LocationRowCode"
            Public Const LocationColumn = "LocationColumn"
            Public Const DespatchId = "DespatchID"
            Public Const DespatchRef = "DespatchRef"
            Public Const DespatchDate = "DespatchDate"
            Public Const OrderDate = "OrderDate"
            Public Const ReceiptedDate = "ReceiptedDate"
            Public Const PackQuantity = "PackQuantity"
            Public Const PackProductId = "PackProductId"
            Public Const PackProductCode = "PackProductCode"
            Public Const PackProductDescription = "PackProductDescription"
            Public Const PackVarietyId = "PackVarietyId"
            Public Const PackVarietyCode = "PackVarietyCode"
            Public Const PackVarietyDescription = "PackVarietyDescription"
            Public Const PackGradeId = "PackGradeId"
            Public Const PackGradeCode = "PackGradeCode"
            Public Const PackGradeDescription = "PackGradeDescription"
            Public Const PackProduceId = "PackProduceId"
            Public Const PackProduceCode = "PackProduceCode"
            Public Const PackProduceDescription = "PackProduceDescription"
            Public Const PackHandlingUnitId = "PackHandlingUnitId"
            Public Const PackHandlingUnitCode = "PackHandlingUnitCode"
            Public Const PackHandlingUnitDescription = "PackHandlingUnitDescription"
            Public Const PackProductSizeId = "PackProductSizeId"
            Public Const PackProductSizeCode = "PackProductSizeCode"
            Public Const PackProductSizeDescription = "PackProductSizeDescription"
            Public Const PackProductColourId = "PackProductColourId"
            Public Const PackProductColourCode = "PackProductColourCode"
            Public Const PackProductColourDescription = "PackProductColourDescription"
            Public Const PackBrandId = "PackBrandId"
            Public Const PackBrandCode = "PackBrandCode"
            Public Const PackBrandDescription = "PackBrandDescription"
            Public Const PackBatchId = "PackBatchId"
            Public Const PackBatchCode = "PackBatchCode"
            Public Const PackPlantingId = "PackPlantingId"
            Public Const PackPlantingCode = "PackPlantingCode"
            Public Const PackSupplierModuleId = "PackSupplierModuleId"
            Public Const PackSupplierModuleCode = "PackSupplierModuleCode"
            Public Const PackSupplierModuleDescription = "PackSupplierModuleDescription"
            Public Const PackSupplierId = "PackSupplierId"
            Public Const PackSupplierCode = "PackSupplierCode"
            Public Const PackSupplierDescription = "PackSupplierDescription"
            Public Const PackedOnDate = "PackedOnDate"
            Public Const HarvestDate = "HarvestDate"
            Public Const BestBeforeDate = "BestBeforeDate"
            Public Const DaysSincePacked = "DaysSincePacked"
            Public Const PackPickingMethodId = "PackPickingMethodId"
            Public Const PackPickingMethodCode = "PackPickingMethodCode"
            Public Const PackPickingMethodDescription = "PackPickingMethodDescription"
            Public Const PartPallet = "PartPallet"
            Public Const PackrunId = "PackrunId"
            Public Const PickerId = "PickerId"
            Public Const TipDate = "TipDate"
            Public Const TippedPackrunId = "TippedPackrunId"
            Public Const InwardsReceiptId = "InwardsReceiptId"
            Public Const InwardsReceiptNumber = "InwardsReceiptNumber"
            Public Const PackStatusId = "PackStatusId"
            Public Const FieldPackQualityId = "FieldPackQualityId"
            Public Const PickRateId = "PickRateId"
            Public Const PackrunStartDate = "PackrunStartDate"
            Public Const PackrunEndDate = "PackrunEndDate"
            Public Const PickerGroupId = "PickerGroupId"
            Public Const PickerGroupCode = "PickerGroupCode"
            Public Const PickerGroupDescription = "PickerGroupDescription"
            Public Const SeasonId = "SeasonId"
            Public Const AllocatedPackrunId = "AllocatedPackrunId"
            Public Const IncludeWriteOff = "IncludeWriteOff"
            Public Const IncludeDespatchData = "IncludeDespatchData"
            Public Const InwardsProduct = "InwardsProduct"
            Public Const ShowLatestDespatchOnly = "ShowLatestDespatchOnly"
            Public Const ShowLocatedStockOnly = "ShowLocatedStockOnly"
            Public Const MarketId = "MarketId"
            Public Const MarketColumnsToShow = "MarketColumnsToShow"
            Public Const CreatedDateTime = "CreatedDateTime"
            Public Const SubVarietyId = "SubVarietyId"
            Public Const SubVarietyGroupId = "SubVarietyGroupId"
            Public Const PackrunTypeId = "PackrunTypeId"
            Public Const PackrunChargeTypeId = "PackrunChargeTypeId"
            Public Const ItemBrandId = "ItemBrandId"
            Public Const PackItemBrandId = "PackItemBrandId"
            Public Const ProductGroupId = "ProductGroupId"
            ''' <summary>
            ''' Matches the field key used by the PackProductGroupId, PackProductGroupIds and
            ''' SetPackProductGroupIds members above.
            ''' </summary>
            Public Const PackProductGroupId = "PackProductGroupId"
        End Class

    End Class

    Partial Public Class BatchSummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Does nothing beyond the base class's own construction.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' Hands args to the base class's LoadFromBaseArgs, so this instance starts from whatever
        ''' that method takes from another FilterArguments object.
        ''' </summary>
        Sub New(args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

#Region "PackrunTypeFilter Accessors"


        ' Filter by VarietyId

        Public Sub SetVarietyId(ByVal value As Integer,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")


            ' Unlike the VarietyId property setter, this takes a description from the caller, so
            ' the text can show a name instead of the numeric id. Value 5, description "Red" and
            ' operator "=" give the text "Variety= Red".
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")

        End Sub

        ''' <summary>
        ''' VarietyId, SetVarietyId, VarietyIds and SetVarietyIds all pass the same table and field
        ''' name, so they work on one filter key.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' As with the other Integer getters, 0 is the fallback, and the operator argument
                ' plays no part in reading.
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(value As Integer)
                ' With the default operator, value 12 gives the description "Variety = 12".
                ' Convert.ToString turns the Integer into plain digits.
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the VarietyId filter as a list whatever shape was stored. No parameter gives an
        ''' empty list, a stored IList is copied into a new list, and a single Integer becomes a
        ''' one-item list.
        ''' </summary>
        Property VarietyIds As List(Of Object)
            Get
                Dim prm As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
                If prm Is Nothing Then Return New List(Of Object)
                Dim idList As New List(Of Object)
                If TypeOf prm.FieldValue Is IList Then
                    For Each item In DirectCast(prm.FieldValue, IList)
                        idList.Add(item)
                    Next
                Else
                    idList.Add(prm.FieldValue)
                End If
                Return idList
            End Get
            Set(value As List(Of Object))
                ' Stores the list under the same key with equality and no description. Use
                ' SetVarietyIds when a readable code list should go with it.
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String = String.Empty
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                ' For example, codes {"GS", "RD"} produce "Variety = (GS, RD)". String.Join calls
                ' ToString on each object and writes Nothing entries as empty text.
                If Len(strCodes) > 0 Then strCodes = "Variety = (" & strCodes & ")"
            End If
            ' The id list is passed as the filter value, and the codes reach only the description
            ' string. A nonempty id list with no codes therefore still filters, just without
            ' readable text.
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", strCodes, "VarietyId")
        End Sub

        ''' <summary>
        ''' String variant of the variety filter, passed with DbType.String under the VarietyCode
        ''' key, which is separate from VarietyId.
        ''' </summary>
        Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty, not Nothing, is handed over as the fallback for this getter.
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        Public Sub SetVarietyCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            ' The caller's description replaces the raw code in the text, while the code itself is
            ' passed as the value.
            SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")

        End Sub

        ' Filter by BatchId

        Public Sub SetBatchId(ByVal value As Integer,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")


            ' Same shape as SetVarietyId: the Integer is passed as the value, and the caller's
            ' description goes only into the text, which starts with "Batch".
            SetFilter(ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch" & arithOperator & " " & description, "BatchId")

        End Sub

        ''' <summary>
        ''' Scalar batch filter. BatchId("&gt;") = 40 passes 40 with "&gt;" and the description
        ''' "Batch &gt; 40".
        ''' </summary>
        Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "BatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch " & arithOperator & " " & Convert.ToString(value), "BatchId")
            End Set
        End Property

        ''' <summary>
        ''' A filter stored as a single BatchId reads back here as a one-item list, and a stored
        ''' list reads back as a copy.
        ''' </summary>
        Property BatchIds As List(Of Object)
            Get
                Dim prm As FilterParameter = GetFilterParameter(ViewTableName, "BatchId")
                If prm Is Nothing Then Return New List(Of Object)
                Dim idList As New List(Of Object)
                If TypeOf prm.FieldValue Is IList Then
                    For Each item In DirectCast(prm.FieldValue, IList)
                        idList.Add(item)
                    Next
                Else
                    idList.Add(prm.FieldValue)
                End If
                Return idList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "BatchId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Pairs the batch id list with display codes for the description. Nothing or an empty
        ''' codes list leaves the description empty.
        ''' </summary>
        Public Sub SetBatchIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String = String.Empty
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                ' For example, codes {"B100", "B101"} become "Batch = (B100, B101)".
                If Len(strCodes) > 0 Then strCodes = "Batch = (" & strCodes & ")"
            End If
            SetFilter(ViewTableName, "BatchId", DbType.Int32, values, "=", strCodes, "BatchId")
        End Sub

        Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "BatchCode", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString on a String returns it unchanged, except that Nothing becomes
                ' an empty string in the description.
                SetFilter(ViewTableName, "BatchCode", DbType.String, value, arithOperator, "Batch Code " & arithOperator & " " & Convert.ToString(value), "BatchCode")
            End Set
        End Property

        Public Sub SetBatchCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "BatchCode", DbType.String, value, arithOperator, "Batch Code" & arithOperator & " " & description, "BatchCode")

        End Sub

        ' Filter by PlantingId

        Public Sub SetPlantingId(ByVal value As Integer,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")


            ' Planting filter by id with a caller-supplied description. The operator defaults to
            ' equality when omitted.
            SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, "PlantingId")

        End Sub

        ''' <summary>
        ''' Integer planting filter with 0 as the read fallback. The operator only affects what is
        ''' passed on set.
        ''' </summary>
        Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & Convert.ToString(value), "PlantingId")
            End Set
        End Property

        ''' <summary>
        ''' List view of the PlantingId key. It gives an empty list, a copied list or a one-item
        ''' list, depending on what was stored.
        ''' </summary>
        Property PlantingIds As List(Of Object)
            Get
                Dim prm As FilterParameter = GetFilterParameter(ViewTableName, "PlantingId")
                If prm Is Nothing Then Return New List(Of Object)
                Dim idList As New List(Of Object)
                If TypeOf prm.FieldValue Is IList Then
                    For Each item In DirectCast(prm.FieldValue, IList)
                        idList.Add(item)
                    Next
                Else
                    idList.Add(prm.FieldValue)
                End If
                Return idList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPlantingIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String = String.Empty
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                ' For example, codes {"P1"} become "Planting = (P1)"; a single code is still
                ' wrapped in parentheses.
                If Len(strCodes) > 0 Then strCodes = "Planting = (" & strCodes & ")"
            End If
            SetFilter(ViewTableName, "PlantingId", DbType.Int32, values, "=", strCodes, "PlantingId")
        End Sub

        Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PlantingCode", String.Empty)
            End Get
            Set(value As String)
                ' PlantingCode is a key separate from PlantingId, so setting a code here does not
                ' pass anything under the id key.
                SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), "PlantingCode")
            End Set
        End Property

        Public Sub SetPlantingCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code" & arithOperator & " " & description, "PlantingCode")

        End Sub

        ' Filter by SupplierModuleId

        Public Sub SetSupplierModuleId(ByVal value As Integer,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")


            ' The description text starts with the two words "Supplier Module" while the field key
            ' stays "SupplierModuleId".
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")

        End Sub

        Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                ' For example, SupplierModuleId("<>") = 3 passes 3 with "<>" and the description
                ' "Supplier Module <> 3".
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        ''' <summary>
        ''' Reads SupplierModuleId as a list in the same way as the other Ids getters, so callers
        ''' need not know whether one id or many were stored.
        ''' </summary>
        Property SupplierModuleIds As List(Of Object)
            Get
                Dim prm As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleId")
                If prm Is Nothing Then Return New List(Of Object)
                Dim idList As New List(Of Object)
                If TypeOf prm.FieldValue Is IList Then
                    For Each item In DirectCast(prm.FieldValue, IList)
                        idList.Add(item)
                    Next
                Else
                    idList.Add(prm.FieldValue)
                End If
                Return idList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String = String.Empty
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                ' For example, codes {"M1", "M2"} become "Supplier Module = (M1, M2)".
                If Len(strCodes) > 0 Then strCodes = "Supplier Module = (" & strCodes & ")"
            End If
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, values, "=", strCodes, "SupplierModuleId")
        End Sub

        Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(value As String)
                ' DbType.String marks this as a text comparison, unlike the Int32 id key for
                ' supplier modules.
                SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        Public Sub SetSupplierModuleCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")

        End Sub

        ' Filter by SupplierId

        Public Sub SetSupplierId(ByVal value As Integer,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")


            ' Supplier filter by id. The description passed here replaces the numeric id in the
            ' readable text.
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")

        End Sub

        Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierId", 0)
            End Get
            Set(value As Integer)
                ' With the default operator, value 21 gives "Supplier = 21".
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' List view of the SupplierId key. Its empty, copied and one-item cases match the other
        ''' Ids getters.
        ''' </summary>
        Property SupplierIds As List(Of Object)
            Get
                Dim prm As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId")
                If prm Is Nothing Then Return New List(Of Object)
                Dim idList As New List(Of Object)
                If TypeOf prm.FieldValue Is IList Then
                    For Each item In DirectCast(prm.FieldValue, IList)
                        idList.Add(item)
                    Next
                Else
                    idList.Add(prm.FieldValue)
                End If
                Return idList
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String = String.Empty
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                ' For example, codes {"S9"} become "Supplier = (S9)". Codes are joined in the
                ' order the list holds them.
                If Len(strCodes) > 0 Then strCodes = "Supplier = (" & strCodes & ")"
            End If
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", strCodes, "SupplierId")
        End Sub

        Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(value As String)
                ' Stores the supplier code as text under its own key, with String.Empty as the
                ' read fallback.
                SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        Public Sub SetSupplierCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")

        End Sub

#End Region

        ''' <summary>
        ''' Date filter passed with DbType.DateTime and the caller's description, so a formatted
        ''' date or a label can appear in the text instead of the raw DateTime.
        ''' </summary>
        Public Sub SetHarvestDate(ByVal value As Date,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")


            SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & " " & description, "HarvestDate")

        End Sub

        Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is handed over as the fallback because a DateTime value cannot
                ' be Nothing. Compare the result with MinValue, not with Nothing.
                Return GetFilterValue(Of DateTime)(ViewTableName, "HarvestDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                ' Convert.ToString on a DateTime uses the current culture, so the description for
                ' one date can read differently on different machines. The value itself is passed
                ' as a DateTime.
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date " & arithOperator & " " & Convert.ToString(value), "HarvestDate")
            End Set
        End Property

        ''' <summary>
        ''' Asks the base class's HasDynamicParameter about the HarvestDate key under this view
        ''' table. The method only queries and sets nothing.
        ''' </summary>
        Public Function HasDynamicHarvestDate() As Boolean

            Return HasDynamicParameter(ViewTableName, "HarvestDate")

        End Function

    End Class

End Class
