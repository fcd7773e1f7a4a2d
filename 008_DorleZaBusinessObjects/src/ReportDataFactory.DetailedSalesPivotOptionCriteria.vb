' Adds filter criteria to the report argument classes nested in ReportDataFactory, storing each
' choice through the inherited FilterArguments helpers under a view table name and field key.
' DetailedSalesPivotReportCriteriaArguments defines the column-name constants plus filters for
' marketer description, ordered product, default sales price, orderline facility, payment pools
' and product identifying tags, and its pack-details switch also picks the view name.
' FreightLegReportCriteriaArguments does the same against its own view for freight legs,
' despatches, despatch dates and source facilities. Most fields follow one pattern: a Set method
' taking a caller-written description, a property whose label comes from the value, and an Ids
' property reading the same key as a list. Getters and setters meet only through the stored filter
' parameters, so a value written by one form is read back by the others.
Option Strict On
Option Explicit On

Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class DetailedSalesPivotReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Column names used as the field keys for SetFilter, GetFilterValue and
        ''' GetFilterParameter. Several values differ in case from their constant names (DespatchId
        ''' is "DespatchID", CustomerId is "CustomerID", PoNumber is "PONumber", TcEs is "TCEs"), so
        ''' pass the constant rather than retyping the string, or the lookup key will not match.
        ''' </summary>
        Public Class FieldNames
            Public Const DespatchId As String = "DespatchID"
            Public Const DespatchRef As String = "DespatchRef" 'NB: from join tables.
            Public Const DespatchDate As String = "DespatchDate" 'NB: from join tables.
            Public Const ConsignmentNo As String = "ConsignmentNo" 'NB: from Despatchline
            Public Const TransportCost As String = "TransportCost" 'NB: from Despatchline
            Public Const UnitPrice As String = "UnitPrice" 'NB: from Despatchline
            Public Const OrderId As String = "OrderID"
            Public Const BatchId As String = "BatchId"
            Public Const BatchCode As String = "BatchCode" 'NB: from join tables.
            Public Const PlantingId As String = "PlantingId"
            Public Const PlantingCode As String = "PlantingCode" 'NB: from join tables.
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const PoNumber As String = "PONumber"
            Public Const Exported As String = "Exported"
            Public Const SentToAccounts As String = "SentToAccounts"
            Public Const AccountPaid As String = "AccountPaid"
            Public Const Priced As String = "Priced"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const IndicativePricePerUnit As String = "IndicativePricePerUnit" 'NB: from Order.
            Public Const OrderedQuantity As String = "OrderedQuantity" 'NB: from Order.
            Public Const ExchangeRate As String = "ExchangeRate"
            Public Const ImportedFromFile As String = "ImportedFromFile"
            Public Const ImportFileName As String = "ImportFileName"
            Public Const PackDate As String = "PackDate" 'NB: from Packrun.
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const VarietyId As String = "VarietyId" 'NB: from Product.
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const ProduceId As String = "ProduceId" 'NB: from Product.
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const GradeId As String = "GradeId" 'NB: from Packrun.
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const HandlingUnitId As String = "HandlingUnitId" 'NB: from Despatchline.
            Public Const HandlingUnitTypeId As String = "HandlingUnitTypeId" 'NB: from Despatchline.
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const PackNumber As String = "PackNumber" 'NB: from Despatchline.
            Public Const ActualTotalKgs As String = "ActualTotalKgs" 'NB: from Despatchcost.
            Public Const ProductId As String = "ProductId" 'NB: from Despatchline/product.
            Public Const TotalKgs As String = "TotalKgs" 'NB: from Despatchline.
            Public Const CustomerId As String = "CustomerID" 'NB: from Despatchline.
            Public Const CustomerCode As String = "CustomerCode" 'NB: from Despatchline.
            Public Const TcEs As String = "TCEs" 'NB: from Despatchline.
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const CustomerGroupId As String = "CustomerGroupID" 'NB: from Customer.
            Public Const CustomerGroupCode As String = "CustomerGroupCode" 'NB: from Customer.
            Public Const CustomerGroupDescription As String = "CustomerGroupDescription"
            Public Const ProductSizeId As String = "ProductSizeId" 'NB: from Despatchline.
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const Revenue As String = "Revenue" 'NB: from Despatchline.
            Public Const Quantity As String = "Quantity" 'NB: from Despatchline.
            Public Const SpecWeight As String = "SpecWeight" 'NB: from shared product/grade/pack code view.
            Public Const SupplierMarketerCode As String = "SupplierMarketerCode"
            Public Const SupplierMarketerDescription As String = "SupplierMarketerDescription"
            Public Const GrowingRegionId As String = "GrowingRegionId" 'NB: from Grower.
            Public Const BrandId As String = "BrandID" 'NB: from Order.
            Public Const PaymentRunId As String = "PaymentRunId" 'NB: from Supplier Authorisation.
            Public Const PackrunPaymentRunId As String = "PackrunPaymentRunId" 'NB: from Packrun.
            Public Const SeasonId As String = "SeasonId" 'NB: from product specifications.
            Public Const SeasonCode As String = "SeasonCode" 'NB: from product specifications.
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
            Public Const ExternalProductCode As String = "ExternalProductCode"
            Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
            Public Const LabelProductText As String = "LabelProductText"
            Public Const SourceFacilityCode As String = "SourceFacilityCode"
            Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
            Public Const RequiredDate As String = "RequiredDate" 'NB: from order.
            Public Const FairTrade As String = "FairTrade"
            Public Const FairTradeQuantity As String = "FairTradeQuantity"
            Public Const FairTradeRatePerPack As String = "FairTradeRatePerPack"
            Public Const MarketerId As String = "MarketerId"
            Public Const MarketerCode As String = "MarketerCode"
            Public Const MarketerDescription As String = "MarketerDescription"
            Public Const IsOrderedProduct As String = "IsOrderedProduct"
            Public Const DefaultSalesPrice As String = "DefaultSalesPrice"
            Public Const OrderlineFacilityId As String = "OrderlineFacilityId"
            Public Const OrderlineFacilityCode As String = "OrderlineFacilityCode"
            Public Const OrderlineFacilityDescription As String = "OrderlineFacilityDescription"
        End Class

        ''' <summary>
        ''' The Set form takes a separate description, so the stored label can show readable text
        ''' while the filter still compares against value. The property form below builds its label
        ''' from the value itself.
        ''' </summary>
        Public Sub SetMarketerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.MarketerDescription, DbType.AnsiString, value, arithOperator, "Marketer Description" + arithOperator + " " + description, FieldNames.MarketerDescription)
        End Sub

        ''' <summary>
        ''' The arithOperator argument is used only by the setter, for example
        ''' MarketerDescription("&lt;&gt;") = "X". The getter ignores it and returns the stored
        ''' value, or String.Empty when no filter exists, so an empty result cannot tell "no filter"
        ''' from a filter on an empty string.
        ''' </summary>
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.MarketerDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.MarketerDescription, DbType.AnsiString, value, arithOperator, "Marketer Description " + arithOperator + " " + Convert.ToString(value), FieldNames.MarketerDescription)
            End Set
        End Property

        ''' <summary>
        ''' Reading with no stored filter gives YesNoAnyState.Any. The setter goes through
        ''' SetYesNoAnyStateFilter rather than SetFilter. Its label shows the enum's numeric value
        ''' from CType(value, Integer), not the member name.
        ''' </summary>
        Public Property IsOrderedProduct(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.IsOrderedProduct, YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.IsOrderedProduct, value, arithOperator, "Is Ordered Product" + arithOperator + " " + Convert.ToString(CType(value, Integer)))
            End Set
        End Property

        ''' <summary>
        ''' Stored with DbType.Decimal. The caller's description replaces the number in the label,
        ''' for example a formatted currency string.
        ''' </summary>
        Public Sub SetDefaultSalesPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DefaultSalesPrice, DbType.Decimal, value, arithOperator, "Default Sales Price" + arithOperator + " " + description, FieldNames.DefaultSalesPrice)
        End Sub

        ''' <summary>
        ''' The getter falls back to 0D, so an unfiltered state and a filter on zero read the same.
        ''' Check GetFilterParameter if that difference matters.
        ''' </summary>
        Public Property DefaultSalesPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.DefaultSalesPrice, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.DefaultSalesPrice, DbType.Decimal, value, arithOperator, "Default Sales Price " + arithOperator + " " + Convert.ToString(value), FieldNames.DefaultSalesPrice)
            End Set
        End Property

        ''' <summary>
        ''' Single-id form of the orderline facility filter. It writes the same view/field key that
        ''' OrderlineFacilityIds reads, so the list getter returns this one value wrapped in a
        ''' one-item list.
        ''' </summary>
        Public Sub SetOrderlineFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderlineFacilityId, DbType.Int32, value, arithOperator, "Orderline Facility" + arithOperator + " " + description, FieldNames.OrderlineFacilityId)
        End Sub

        ''' <summary>
        ''' Setting with an operator, for example OrderlineFacilityId("&gt;=") = 5, stores 5 with
        ''' "&gt;=" and the label "Orderline Facility &gt;= 5". The getter returns 0 when no filter
        ''' is stored.
        ''' </summary>
        Public Property OrderlineFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.OrderlineFacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.OrderlineFacilityId, DbType.Int32, value, arithOperator, "Orderline Facility " + arithOperator + " " + Convert.ToString(value), FieldNames.OrderlineFacilityId)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when mSysArgs has not been supplied, so callers binding a control must
        ''' handle Nothing. Unlike SourceFacility_DataSource, which builds a Facility and calls
        ''' FetchListForComboControl, this passes the view table, the OrderlineFacilityId column and
        ''' a caption to GetDataTableGroupedByFieldName.
        ''' </summary>
        Public ReadOnly Property OrderlineFacility_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, FieldNames.OrderlineFacilityId, "Orderline Facility")
            End Get
        End Property

        ''' <summary>
        ''' Always returns a new list, so changing it does not change the filter; assign it back to
        ''' apply changes. When the stored FieldValue is an IList, its items are copied in order.
        ''' When it is a single value, such as one set by OrderlineFacilityId, that value becomes
        ''' the only item. With no parameter the list is empty. The setter passes no label, so use
        ''' SetOrderlineFacilityIds when the criteria text should list the chosen codes.
        ''' </summary>
        Public Property OrderlineFacilityIds() As List(Of Object)
            Get
                Dim paramInfo As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.OrderlineFacilityId)
                If paramInfo Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf (paramInfo.FieldValue) Is IList Then
                    For Each fieldValue In CType(paramInfo.FieldValue, IList)
                        result.Add(fieldValue)
                    Next
                Else
                    result.Add(paramInfo.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.OrderlineFacilityId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The label comes from codes, not from the ids. For example, codes {"F1", "F2"} give
        ''' "Orderline Facility = (F1, F2)". When codes is Nothing or joins to an empty string, the
        ''' label is empty and has no caption, while the ids in values are still stored with "=".
        ''' </summary>
        Public Sub SetOrderlineFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim identifyingTags As String
            If codes IsNot Nothing Then
                identifyingTags = String.Join(", ", codes)
                If Len(identifyingTags) > 0 Then
                    identifyingTags = "Orderline Facility = (" + identifyingTags + ")"
                End If
            Else
                identifyingTags = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.OrderlineFacilityId, DbType.Int32, values, "=", identifyingTags, FieldNames.OrderlineFacilityId)
        End Sub

        ''' <summary>
        ''' Code and description filters are stored under their own field keys, separate from
        ''' OrderlineFacilityId, so setting one leaves the id filter as it is.
        ''' </summary>
        Public Sub SetOrderlineFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderlineFacilityCode, DbType.AnsiString, value, arithOperator, "Orderline Facility Code" + arithOperator + " " + description, FieldNames.OrderlineFacilityCode)
        End Sub

        Public Property OrderlineFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.OrderlineFacilityCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.OrderlineFacilityCode, DbType.AnsiString, value, arithOperator, "Orderline Facility Code " + arithOperator + " " + Convert.ToString(value), FieldNames.OrderlineFacilityCode)
            End Set
        End Property

        Public Sub SetOrderlineFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderlineFacilityDescription, DbType.AnsiString, value, arithOperator, "Orderline Facility Description" + arithOperator + " " + description, FieldNames.OrderlineFacilityDescription)
        End Sub

        Public Property OrderlineFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.OrderlineFacilityDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.OrderlineFacilityDescription, DbType.AnsiString, value, arithOperator, "Orderline Facility Description " + arithOperator + " " + Convert.ToString(value), FieldNames.OrderlineFacilityDescription)
            End Set
        End Property

        ''' <summary>
        ''' Plain auto-property, not kept in the filter parameters. It stays Nothing until assigned
        ''' here or through the IncludePackDetails setter.
        ''' </summary>
        Public Property ViewName As String

        ''' <summary>
        ''' Held only on this object. Unlike IncludePackDetails it is not written through SetFilter,
        ''' so it lives only as long as this instance.
        ''' </summary>
        Public Property IncludeIdentifyingTags As Boolean

        ''' <summary>
        ''' The flag is stored as a Boolean filter parameter on the view table, and the setter also
        ''' switches ViewName. The getter reads only the filter and does not touch ViewName, so
        ''' ViewName is set only when this setter runs.
        ''' </summary>
        Public Property IncludePackDetails() As Boolean
            Get
                Return GetFilterValue(Of Boolean)(ViewTableName, "IncludePackDetails", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ViewTableName, "IncludePackDetails", DbType.Boolean, value, "=", "Show Latest Despatch Only = " + Convert.ToString(value), "IncludePackDetails")
                ' True selects vw_DetailedSalesPivotReport and False selects
                ' vw_SummarisedSalesPivot. Assigning ViewName directly afterwards replaces this
                ' choice.
                If value = True Then
                    ViewName = "vw_DetailedSalesPivotReport"
                Else
                    ViewName = "vw_SummarisedSalesPivot"
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as one comma-separated string criteria option, not as a filter parameter, so
        ''' GetFilterParameter does not see it. Values round-trip as text: setting {3, 7, 12} stores
        ''' "3,7,12", and reading returns boxed Integers 3, 7 and 12 whatever numeric type went in.
        ''' </summary>
        Public Property ProductIdentifyingTagIds As List(Of Object)
            Get
                Dim raw As String = CStr(GetCriteriaOptionValue("ProductIdentifyingTagIds"))
                Dim result As New List(Of Object)
                ' CStr of a missing option gives Nothing or an empty string, and both give an
                ' empty list instead of failing in Split.
                If Not String.IsNullOrEmpty(raw) AndAlso raw.Length > 0 Then
                    Dim values() As String = Split(raw, ",")
                    For i As Integer = 0 To values.Count - 1
                        ' CInt is applied to each piece, so every stored item must be numeric
                        ' text; a non-numeric piece throws when read, not when set.
                        result.Add(CInt(values(i)))
                    Next
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Each item's ToString is joined with ",", so value must not be Nothing. An empty
                ' list stores an empty string, which reads back as an empty list.
                Dim temp As String = String.Join(",", value.Select(Function(i) i.ToString).ToArray)
                SetCriteriaOption("ProductIdentifyingTagIds", temp)
            End Set
        End Property

        ''' <summary>
        ''' Same list-reading pattern as OrderlineFacilityIds, but keyed by the literal
        ''' "PaymentPoolId", which has no FieldNames constant, so any rename must change all three
        ''' uses here.
        ''' </summary>
        Public Property PaymentPoolIds() As List(Of Object)
            Get
                Dim paramInfo As FilterParameter = GetFilterParameter(ViewTableName, "PaymentPoolId")
                If paramInfo Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf (paramInfo.FieldValue) Is IList Then
                    For Each fieldValue In CType(paramInfo.FieldValue, IList)
                        result.Add(fieldValue)
                    Next
                Else
                    result.Add(paramInfo.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PaymentPoolId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Payment Pool = (code, code)" from codes in the same way as
        ''' SetOrderlineFacilityIds. The label is empty when codes is Nothing or joins to an empty
        ''' string.
        ''' </summary>
        Public Sub SetPaymentPoolIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim identifyingTags As String
            If codes IsNot Nothing Then
                identifyingTags = String.Join(", ", codes)
                If Len(identifyingTags) > 0 Then
                    identifyingTags = "Payment Pool = (" + identifyingTags + ")"
                End If
            Else
                identifyingTags = String.Empty
            End If
            SetFilter(ViewTableName, "PaymentPoolId", DbType.Int32, values, "=", identifyingTags, "PaymentPoolId")
        End Sub

        ''' <summary>
        ''' A dynamic pack date counts as set on its own. Otherwise both ends of the range are
        ''' needed.
        ''' </summary>
        Public ReadOnly Property HasPackDateSet As Boolean
            Get
                If HasDynamicPackDate Then
                    Return True
                Else
                    ' A one-sided range counts as not set. For example, FromPackDate set with
                    ' ToPackDate still at Constants.EmptyDateValue returns False.
                    Return FromPackDate <> Constants.EmptyDateValue AndAlso ToPackDate <> Constants.EmptyDateValue
                End If
            End Get
        End Property

    End Class

    Partial Public Class FreightLegReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Const so it can also be used in the RadPropertyKey attribute arguments, which need a
        ''' compile-time value. Every filter in this class is keyed by this view name.
        ''' </summary>
        Public Const ViewTableName As String = "vw_FreightLegReport"

        Public Sub New()
            'default constructor.
        End Sub

        ''' <summary>
        ''' Fills this instance from an existing FilterArguments through LoadFromBaseArgs, so the
        ''' typed properties below can read parameters held by a general argument object.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub


        Public Sub SetFreightLegId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FreightLegId", DbType.Int32, value, arithOperator, "Freight Leg" + arithOperator + " " + description, "FreightLegId")
        End Sub

        ''' <summary>
        ''' RadPropertyKey links this property to the view/field pair, and DisplayName
        ''' (System.ComponentModel) supplies the caption "Freight Leg". FreightLegId is the only
        ''' property in this file with these attributes.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "FreightLegId"), DisplayName("Freight Leg")>
        Public Property FreightLegId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "FreightLegId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "FreightLegId", DbType.Int32, value, arithOperator, "Freight Leg " + arithOperator + " " + Convert.ToString(value), "FreightLegId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the same "FreightLegId" key as FreightLegId, so after a single-value set this
        ''' returns one item. The copy is fresh each time, and the setter stores the list with "="
        ''' and no label.
        ''' </summary>
        Public Property FreightLegIds() As List(Of Object)
            Get
                Dim paramInfo As FilterParameter = GetFilterParameter(ViewTableName, "FreightLegId")
                If paramInfo Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf (paramInfo.FieldValue) Is IList Then
                    For Each fieldValue In CType(paramInfo.FieldValue, IList)
                        result.Add(fieldValue)
                    Next
                Else
                    result.Add(paramInfo.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "FreightLegId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Label example: codes {"L1"} gives "Freight Leg = (L1)". With no codes the label is empty
        ''' but the ids are still applied.
        ''' </summary>
        Public Sub SetFreightLegIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim identifyingTags As String
            If codes IsNot Nothing Then
                identifyingTags = String.Join(", ", codes)
                If Len(identifyingTags) > 0 Then
                    identifyingTags = "Freight Leg = (" + identifyingTags + ")"
                End If
            Else
                identifyingTags = String.Empty
            End If
            SetFilter(ViewTableName, "FreightLegId", DbType.Int32, values, "=", identifyingTags, "FreightLegId")
        End Sub

        ''' <summary>
        ''' Uses the key "DespatchID" with upper-case ID, the same spelling as FieldNames.DespatchId
        ''' in the pivot class; the other members here must match it exactly.
        ''' </summary>
        Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" + arithOperator + " " + description, "DespatchID")
        End Sub

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " + arithOperator + " " + Convert.ToString(value), "DespatchID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is available, so combo binding code must handle Nothing.
        ''' </summary>
        Public ReadOnly Property Despatch_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Each read constructs a new Despatch and fetches again. Nothing is cached
                ' here.
                Dim newView As New Despatch(mSysArgs)
                Return newView.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Shares the "DespatchID" key with DespatchId, so single and multiple despatch selections
        ''' read back through one parameter.
        ''' </summary>
        Public Property DespatchIds() As List(Of Object)
            Get
                Dim paramInfo As FilterParameter = GetFilterParameter(ViewTableName, "DespatchID")
                If paramInfo Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf (paramInfo.FieldValue) Is IList Then
                    For Each fieldValue In CType(paramInfo.FieldValue, IList)
                        result.Add(fieldValue)
                    Next
                Else
                    result.Add(paramInfo.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same label rule as the other Set...Ids methods: "Despatch = (…)" only when the joined
        ''' codes are non-empty.
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim identifyingTags As String
            If codes IsNot Nothing Then
                identifyingTags = String.Join(", ", codes)
                If Len(identifyingTags) > 0 Then
                    identifyingTags = "Despatch = (" + identifyingTags + ")"
                End If
            Else
                identifyingTags = String.Empty
            End If
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", identifyingTags, "DespatchID")
        End Sub

        ''' <summary>
        ''' Uses DbType.String here, while the pivot class's text filters use DbType.AnsiString.
        ''' Keep the type matching the view column when adding similar filters.
        ''' </summary>
        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref" + arithOperator + " " + description, "DespatchRef")
        End Sub

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref " + arithOperator + " " + Convert.ToString(value), "DespatchRef")
            End Set
        End Property

        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" + arithOperator + " " + description, "DespatchDate")
        End Sub

        ''' <summary>
        ''' Single-date form. Its getter falls back to Date.MinValue, while FromDespatchDate and
        ''' ToDespatchDate fall back to Constants.EmptyDateValue, so compare each against its own
        ''' default.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date " + arithOperator + " " + Convert.ToString(value), "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' True when a dynamic parameter exists for DespatchDate, which lets callers choose between
        ''' the dynamic type id and the fixed From/To dates.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function

        ''' <summary>
        ''' The getter returns String.Empty when no dynamic parameter exists, otherwise the stored
        ''' DynamicParameterTypeID. The setter passes the type id to SetDynamicFilter under the same
        ''' field key.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                Dim paramInfo As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                If paramInfo Is Nothing Then
                    Return String.Empty
                Else
                    Return paramInfo.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Both labels use ToShortDateString, so the criteria text follows the current culture's
        ''' short date format, while the stored values remain Date values.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Kept under the parameter name from GetFromParameterName("DespatchDate"), separate from
        ''' the To bound's name, so the lower bound can be read alone. The setter uses "&gt;=".
        ''' </summary>
        Public Property FromDespatchDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " + value.ToShortDateString, GetFromParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound under the name from GetToParameterName with "&lt;=", so a full range written
        ''' here and through FromDespatchDate includes both end dates.
        ''' </summary>
        Public Property ToDespatchDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " + value.ToShortDateString, GetToParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Single-value source facility filter. It shares the "SourceFacilityId" key with
        ''' SourceFacilityIds below.
        ''' </summary>
        Public Sub SetSourceFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceFacilityId", DbType.Int32, value, arithOperator, "Source Facility" + arithOperator + " " + description, "SourceFacilityId")
        End Sub

        Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SourceFacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SourceFacilityId", DbType.Int32, value, arithOperator, "Source Facility " + arithOperator + " " + Convert.ToString(value), "SourceFacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs, otherwise a new Facility list for a combo control on
        ''' every read.
        ''' </summary>
        Public ReadOnly Property SourceFacility_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Each read constructs a new Facility and fetches again. Nothing is cached
                ' here.
                Dim newView As New Facility(mSysArgs)
                Return newView.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' A fresh copy of the stored value or values: empty with no filter, one item for a single
        ''' id, all items for a stored list. The setter applies the list with "=" and no label.
        ''' </summary>
        Public Property SourceFacilityIds() As List(Of Object)
            Get
                Dim paramInfo As FilterParameter = GetFilterParameter(ViewTableName, "SourceFacilityId")
                If paramInfo Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf (paramInfo.FieldValue) Is IList Then
                    For Each fieldValue In CType(paramInfo.FieldValue, IList)
                        result.Add(fieldValue)
                    Next
                Else
                    result.Add(paramInfo.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "SourceFacilityId", DbType.Int32, value, "=")
            End Set
        End Property

    End Class

End Class
