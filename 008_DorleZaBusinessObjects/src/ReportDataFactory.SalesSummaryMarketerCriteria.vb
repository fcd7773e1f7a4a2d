' Adds typed filter members to two nested criteria classes of ReportDataFactory. The sales summary
' arguments gain marketer, pack type, order unit type, TCE, despatch, order line and order line
' facility filters, plus an include-non-invoiced option. A haulage report class filters
' vw_HaulageReport by PO number and customer. Every member reads and writes through the inherited
' FilterArguments store: getters call GetFilterValue or GetFilterParameter with a default, and
' setters call SetFilter with the view name, column, DbType, value, operator and a readable
' caption. Scalar and list members for one column pass the same view and key text, so they work on
' one shared filter entry.
Imports System.Linq
Imports Torvovia.Core
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports System.Data.SqlClient

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "SalesSummaryCriteriaArguments"

    Partial Public Class SalesSummaryCriteriaArguments
        Inherits FilterArguments


        ''' <summary>
        ''' The arithOperator argument only matters on assignment, where it becomes the comparison
        ''' stored with the filter, as in MarketerId("&gt;") = 10. Reading ignores it and returns
        ''' the stored value whatever operator it was saved with.
        ''' </summary>
        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no marketer filter is set, so an unset filter reads the same as a
                ' filter on id 0. The literal "MarketerId" is the same text as
                ' FieldNames.MarketerId, so this reads the entry that MarketerIds and
                ' SetMarketerIds write.
                Return GetFilterValue(Of Integer)(ViewTableName, "MarketerId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The caption is formatted with spaces around the operator, so value 42 with the
                ' default operator gives "Marketer = 42".
                SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, String.Format("Marketer {0} {1}", arithOperator, Convert.ToString(value)), "MarketerId")
            End Set
        End Property

        ''' <summary>
        ''' List form of the marketer filter. The getter always returns a new list, so adding to or
        ''' clearing the returned list leaves the stored filter unchanged; the setter must be used
        ''' to apply changes.
        ''' </summary>
        Public Property MarketerIds As List(Of Object)
            Get
                Dim objFilterParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.MarketerId)
                ' No filter gives an empty list rather than Nothing, so callers can iterate
                ' without a null check.
                If (objFilterParam Is Nothing) Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' A stored list is copied item by item. A single stored value, such as one written
                ' through MarketerId, comes back as a one-element list, so MarketerId = 7 makes
                ' this return {7}.
                If (TypeOf objFilterParam.FieldValue Is IList) Then
                    For Each value As Object In CType(objFilterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(objFilterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' Assigning through the property always uses "=" and passes no caption.
                ' SetMarketerIds also supplies the text shown with the criteria.
                SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' values carries the ids that go into the filter, and codes only supplies the caption
        ''' text. The two lists are never compared, so keeping their counts and order aligned is up
        ''' to the caller.
        ''' </summary>
        Public Sub SetMarketerIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                ' String.Join calls ToString on each code, so codes {"M1", "M2"} give "M1, M2" and
                ' then "Marketer = (M1, M2)".
                description = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, which stays empty here instead of
                ' becoming "Marketer = ()".
                If (Len(description) > 0) Then description = "Marketer = (" & description & ")"
            Else
                ' With codes set to Nothing the values are still applied, but the filter carries
                ' no caption.
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, values, "=", description, FieldNames.MarketerId)
        End Sub

        ''' <summary>
        ''' The Set subs take their caption from the caller instead of formatting the value. The
        ''' label is joined directly to the operator, so description "North" with "=" gives
        ''' "Marketer Code= North", while the filter value stays the code passed in.
        ''' </summary>
        Public Sub SetMarketerCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "MarketerCode", DbType.AnsiString, value, arithOperator, "Marketer Code" & arithOperator & " " & description, "MarketerCode")
        End Sub
        ''' <summary>
        ''' Code and description filters in this class are sent as DbType.AnsiString, a non-Unicode
        ''' string parameter; the haulage filters below use DbType.String.
        ''' </summary>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset filter reads back as String.Empty, which cannot be told apart from a
                ' filter on an empty code.
                Return GetFilterValue(Of String)(ViewTableName, "MarketerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "MarketerCode", DbType.AnsiString, value, arithOperator, String.Format("Marketer Code {0} {1}", arithOperator, Convert.ToString(value)), "MarketerCode")
            End Set
        End Property
        Public Sub SetMarketerDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "MarketerDescription", DbType.AnsiString, value, arithOperator, "Marketer Description" & arithOperator & " " & description, "MarketerDescription")
        End Sub
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "MarketerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "MarketerDescription", DbType.AnsiString, value, arithOperator, String.Format("Marketer Description {0} {1}", arithOperator, Convert.ToString(value)), "MarketerDescription")
            End Set
        End Property
        Public Sub SetPackTypeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, "PackTypeCode")
        End Sub
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, String.Format("Pack Type Code {0} {1}", arithOperator, Convert.ToString(value)), "PackTypeCode")
            End Set
        End Property
        Public Sub SetPackTypeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, "PackTypeDescription")
        End Sub
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, String.Format("Pack Type Description {0} {1}", arithOperator, Convert.ToString(value)), "PackTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Keyed on "OrderUnitTypeID" with a capital D, the same text as
        ''' FieldNames.OrderUnitTypeId. That lets this sub, the OrderUnitTypeId property and the
        ''' OrderUnitTypeIds list address one filter.
        ''' </summary>
        Public Sub SetOrderUnitTypeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "Order Unit Type" & arithOperator & " " & description, "OrderUnitTypeID")
        End Sub
        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderUnitTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator, String.Format("Order Unit Type {0} {1}", arithOperator, Convert.ToString(value)), "OrderUnitTypeID")
            End Set
        End Property

        ''' <summary>
        ''' Same copy-out rule as MarketerIds: no filter gives an empty list, a single stored id
        ''' gives a one-element list, and a stored list gives a fresh copy.
        ''' </summary>
        Public Property OrderUnitTypeIds As List(Of Object)
            Get
                Dim objFilterParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.OrderUnitTypeId)
                If (objFilterParam Is Nothing) Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If (TypeOf objFilterParam.FieldValue Is IList) Then
                    For Each value As Object In CType(objFilterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(objFilterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.OrderUnitTypeId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' With codes {"PAL", "BOX"} the caption is "Order Unit Type = (PAL, BOX)". The whole
        ''' values list is stored as the filter value with "=", however many ids it holds.
        ''' </summary>
        Public Sub SetOrderUnitTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then description = "Order Unit Type = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.OrderUnitTypeId, DbType.Int32, values, "=", description, FieldNames.OrderUnitTypeId)
        End Sub

        Public Sub SetOrderUnitTypeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderUnitTypeCode", DbType.AnsiString, value, arithOperator, "Order Unit Type Code" & arithOperator & " " & description, "OrderUnitTypeCode")
        End Sub
        Public Property OrderUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "OrderUnitTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderUnitTypeCode", DbType.AnsiString, value, arithOperator, String.Format("Order Unit Type Code {0} {1}", arithOperator, Convert.ToString(value)), "OrderUnitTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' The TCE filter is a Decimal sent as DbType.Decimal, so fractional thresholds such as
        ''' ProductTce("&gt;=") = 1.5 keep their fraction.
        ''' </summary>
        Public Sub SetProductTce(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductTCE", DbType.Decimal, value, arithOperator, "Product TCE" & arithOperator & " " & description, "ProductTCE")
        End Sub
        Public Property ProductTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The literal 0 default widens to Decimal, so an unset TCE filter reads as 0D.
                Return GetFilterValue(Of Decimal)(ViewTableName, "ProductTCE", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the decimal with the current culture, so 1.5 may print
                ' as "1,5" in the caption; the filter value itself stays a Decimal.
                SetFilter(ViewTableName, "ProductTCE", DbType.Decimal, value, arithOperator, String.Format("Product TCE {0} {1}", arithOperator, Convert.ToString(value)), "ProductTCE")
            End Set
        End Property

        ''' <summary>
        ''' Despatch follows the marketer pattern: a scalar sub and property plus DespatchIds and
        ''' SetDespatchIds, all passing the key "DespatchId".
        ''' </summary>
        Public Sub SetDespatchId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchId", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchId")
        End Sub
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "DespatchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "DespatchId", DbType.Int32, value, arithOperator, String.Format("Despatch {0} {1}", arithOperator, Convert.ToString(value)), "DespatchId")
            End Set
        End Property

        ''' <summary>
        ''' DespatchIds writes the list without a caption. Use SetDespatchIds when the printed
        ''' criteria should name the despatches.
        ''' </summary>
        Public Property DespatchIds As List(Of Object)
            Get
                Dim objFilterParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.DespatchId)
                If (objFilterParam Is Nothing) Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If (TypeOf objFilterParam.FieldValue Is IList) Then
                    For Each value As Object In CType(objFilterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(objFilterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.DespatchId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' If codes is Nothing or empty, the despatch filter still applies but prints no
        ''' description.
        ''' </summary>
        Public Sub SetDespatchIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then description = "Despatch = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.DespatchId, DbType.Int32, values, "=", description, FieldNames.DespatchId)
        End Sub

        Public Sub SetOrderLineId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderLineID", DbType.Int32, value, arithOperator, "Order Line" & arithOperator & " " & description, "OrderLineID")
        End Sub
        ''' <summary>
        ''' Integer filter on "OrderLineID"; an unset filter reads as 0.
        ''' </summary>
        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderLineID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderLineID", DbType.Int32, value, arithOperator, String.Format("Order Line {0} {1}", arithOperator, Convert.ToString(value)), "OrderLineID")
            End Set
        End Property

        Public Property OrderLineIds As List(Of Object)
            Get
                Dim objFilterParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.OrderLineId)
                If (objFilterParam Is Nothing) Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If (TypeOf objFilterParam.FieldValue Is IList) Then
                    For Each value As Object In CType(objFilterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(objFilterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.OrderLineId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Non-string codes are formatted with ToString, so codes {1001, 1002} give "Order Line =
        ''' (1001, 1002)".
        ''' </summary>
        Public Sub SetOrderLineIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then description = "Order Line = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.OrderLineId, DbType.Int32, values, "=", description, FieldNames.OrderLineId)
        End Sub


        ''' <summary>
        ''' Column and filter key names kept as constants, so getters, setters and data sources can
        ''' share one spelling. Several members above pass equivalent literals instead, and those
        ''' literals must stay identical to these values.
        ''' </summary>
        Public Class FieldNames

            Public Const DespatchRef As String = "DespatchRef"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const ConsignmentNo As String = "ConsignmentNo"
            Public Const TransportCost As String = "TransportCost"
            Public Const UnitPrice As String = "UnitPrice"
            Public Const Revenue As String = "Revenue"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const FruitPerPack As String = "FruitPerPack"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const CustomerId As String = "CustomerID"
            Public Const OrderId As String = "OrderID"
            Public Const VarietyId As String = "VarietyId"
            Public Const ProductId As String = "ProductId"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const CustomerGroupCode As String = "CustomerGroupCode"
            Public Const CustomerGroupDescription As String = "CustomerGroupDescription"

            Public Const GradeId As String = "GradeId"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const CustomerGroupId As String = "CustomerGroupID"
            Public Const BatchId As String = "BatchId"
            Public Const BatchCode As String = "BatchCode"
            Public Const PlantingId As String = "PlantingId"
            Public Const PlantingCode As String = "PlantingCode"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const Quantity As String = "Quantity"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const PoNumber As String = "PONumber"
            Public Const Invoiced As String = "Invoiced"
            ''' <summary>
            ''' Bracketed because the column name contains spaces; square brackets quote such an
            ''' identifier in SQL Server.
            ''' </summary>
            Public Const SentToAccounts As String = "[Sent To Accounts]"
            Public Const AccountPaid As String = "[Account Paid]"
            Public Const Priced As String = "Priced"
            Public Const TcEs As String = "TCEs"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const SpecWeight As String = "SpecWeight"
            Public Const IndicativePricePerUnit As String = "IndicativePricePerUnit"
            Public Const SalesModifierRate As String = "SalesModifierRate"
            Public Const OrderedQuantity As String = "OrderedQuantity"
            Public Const IndicativeRevenue As String = "IndicativeRevenue"
            Public Const CurrencyCode As String = "CurrencyCode"
            Public Const CurrencyDescription As String = "CurrencyDescription"
            Public Const ExchangeRate As String = "ExchangeRate"
            Public Const RevenueDefaultCurrency As String = "RevenueDefaultCurrency"
            Public Const IndicativeRevenueDefaultCurrency As String = "IndicativeRevenueDefaultCurrency"
            Public Const TotalKg As String = "TotalKg"
            Public Const ImportedFromFile As String = "ImportedFromFile"
            Public Const ImportFileName As String = "ImportFileName"
            Public Const ActualTotalKgs As String = "ActualTotalKgs"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const SupplierMarketerCode As String = "SupplierMarketerCode"
            Public Const SupplierMarketerDescription As String = "SupplierMarketerDescription"
            Public Const SeasonId As String = "SeasonId"
            Public Const SeasonCode As String = "SeasonCode"

            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierModuleDescription As String = "SupplierModuleDescription"

            Public Const ExternalProductCode As String = "ExternalProductCode"
            Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
            Public Const LabelProductText As String = "LabelProductText"
            Public Const ProductColourCode As String = "ProductColourCode"
            Public Const ProductColourDescription As String = "ProductColourDescription"
            Public Const RequiredDate As String = "RequiredDate"
            Public Const MarketerId As String = "MarketerId"
            Public Const MarketerCode As String = "MarketerCode"
            Public Const MarketerDescription As String = "MarketerDescription"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"
            Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
            Public Const OrderUnitTypeCode As String = "OrderUnitTypeCode"
            Public Const ProductTce As String = "ProductTCE"
            Public Const DespatchId As String = "DespatchId"
            Public Const OrderLineId As String = "OrderLineID"
            ''' <summary>
            ''' Not every entry is a view column used above in the usual way. UseTmpTableWeight is
            ''' written with ViewTableName like a column filter, while IncludeNonInvoiced is stored
            ''' as a custom filter with no table.
            ''' </summary>
            Public Const UseTmpTableWeight As String = "UseTmpTableWeight"
            Public Const OrderlineFacilityCode As String = "OrderlineFacilityCode"
            Public Const OrderlineFacilityDescription As String = "OrderlineFacilityDescription"
            Public Const OrderlineFacilityId As String = "OrderlineFacilityId"
            Public Const IncludeNonInvoiced As String = "IncludeNonInvoiced"

        End Class

        ''' <summary>
        ''' Integer option kept as an ordinary filter on the view, reading 0 when nothing is set.
        ''' Assigning 1 gives the caption "Use Tmp Table Weight = 1".
        ''' </summary>
        Public Property UseTmpTableWeight(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.UseTmpTableWeight, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.UseTmpTableWeight, DbType.Int32, value, arithOperator, String.Format("Use Tmp Table Weight {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.UseTmpTableWeight)
            End Set
        End Property

        ''' <summary>
        ''' Here the caption comes from the caller, so description "On" gives "Use Tmp Table Weight=
        ''' On", whereas the property setter prints the number.
        ''' </summary>
        Public Sub SetUseTmpTableWeight(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.UseTmpTableWeight, DbType.Int32, value, arithOperator, "Use Tmp Table Weight" & arithOperator & " " & description, FieldNames.UseTmpTableWeight)
        End Sub


        ''' <summary>
        ''' The facility members pass FieldNames constants rather than literals, so the getter,
        ''' setter and caption key all follow the constant's value.
        ''' </summary>
        Public Sub SetOrderlineFacilityCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderlineFacilityCode, DbType.AnsiString, value, arithOperator, "Orderline Facility Code" & arithOperator & " " & description, FieldNames.OrderlineFacilityCode)
        End Sub
        Public Property OrderlineFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.OrderlineFacilityCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.OrderlineFacilityCode, DbType.AnsiString, value, arithOperator, String.Format("Orderline Facility Code {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.OrderlineFacilityCode)
            End Set
        End Property
        Public Sub SetOrderlineFacilityDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderlineFacilityDescription, DbType.AnsiString, value, arithOperator, "Orderline Facility Description" & arithOperator & " " & description, FieldNames.OrderlineFacilityDescription)
        End Sub
        Public Property OrderlineFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.OrderlineFacilityDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.OrderlineFacilityDescription, DbType.AnsiString, value, arithOperator, String.Format("Orderline Facility Description {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.OrderlineFacilityDescription)
            End Set
        End Property
        ''' <summary>
        ''' Integer facility filter. SetOrderlineFacilityIds and OrderlineFacilityIds pass the same
        ''' key, so all of them address one filter.
        ''' </summary>
        Public Sub SetOrderlineFacilityId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderlineFacilityId, DbType.Int32, value, arithOperator, "Orderline Facility" & arithOperator & " " & description, FieldNames.OrderlineFacilityId)
        End Sub
        Public Property OrderlineFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.OrderlineFacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.OrderlineFacilityId, DbType.Int32, value, arithOperator, String.Format("Orderline Facility {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.OrderlineFacilityId)
            End Set
        End Property
        ''' <summary>
        ''' Returns a DataTable from the shared Torvovia.Core.Data helper for this view's facility
        ''' id column, with "Orderline Facility" as the caption. It is computed on every access, so
        ''' each read calls the helper again.
        ''' </summary>
        Public ReadOnly Property OrderlineFacility_DataSource As DataTable
            Get
                ' Without mSysArgs the helper cannot be called, so the property returns Nothing
                ' and callers must handle a missing table.
                If (mSysArgs Is Nothing) Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, FieldNames.OrderlineFacilityId, "Orderline Facility")
            End Get
        End Property
        Public Property OrderlineFacilityIds As List(Of Object)
            Get
                Dim objFilterParam As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.OrderlineFacilityId)
                If (objFilterParam Is Nothing) Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If (TypeOf objFilterParam.FieldValue Is IList) Then
                    For Each value As Object In CType(objFilterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(objFilterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.OrderlineFacilityId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"F1"} give the caption "Orderline Facility = (F1)"; null or empty codes give
        ''' none.
        ''' </summary>
        Public Sub SetOrderlineFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then description = "Orderline Facility = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.OrderlineFacilityId, DbType.Int32, values, "=", description, FieldNames.OrderlineFacilityId)
        End Sub
        ''' <summary>
        ''' Unlike the other members this is a custom filter, not tied to ViewTableName. It is read
        ''' with GetCustomFilterValue and defaults to False when never set.
        ''' </summary>
        Public Property IncludeNonInvoiced As Boolean
            Get
                Return GetCustomFilterValue(Of Boolean)(FieldNames.IncludeNonInvoiced, False)
            End Get
            Set(ByVal value As Boolean)
                ' Assigning False removes an earlier True, so the getter falls back to its default
                ' of False and the printed criteria do not list the option.
                If (Not value) Then
                    RemoveFilter(String.Empty, FieldNames.IncludeNonInvoiced)
                    Exit Property
                End If
                ' Only True reaches this line, so a stored entry always means the option is on,
                ' captioned "Include Non Invoiced".
                SetCustomFilter(FieldNames.IncludeNonInvoiced, value, "Include Non Invoiced")
            End Set
        End Property
    End Class
#End Region

#Region "HaulageReportCriteriaArguments"

    <System.Reflection.DefaultMember("PoNumber")>
    Partial Public Class HaulageReportCriteriaArguments
        Inherits FilterArguments
        ''' <summary>
        ''' Both constructors turn includeProductDescription on, so haulage criteria start with it
        ''' set.
        ''' </summary>
        Public Sub New()
            includeProductDescription = True
        End Sub
        ''' <summary>
        ''' This class declares its own ViewTableName constant, so every filter below is keyed to
        ''' vw_HaulageReport, the same view named in the RadPropertyKey attribute on PoNumber.
        ''' </summary>
        Public Const ViewTableName As String = "vw_HaulageReport"
        ''' <summary>
        ''' The flag is set first and LoadFromBaseArgs runs afterwards, so any value that call
        ''' assigns to includeProductDescription takes precedence.
        ''' </summary>
        Sub New(ByVal args As FilterArguments)
            Me.includeProductDescription = True
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' The caption joins the label to the operator without a space, so description "PO1" gives
        ''' "PONumber= PO1".
        ''' </summary>
        Public Sub SetPoNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
        End Sub

        ''' <summary>
        ''' DisplayName and RadPropertyKey repeat the literal column "PONumber" and the view name,
        ''' and the class-level DefaultMember attribute names this property, so
        ''' Type.GetDefaultMembers returns PoNumber. Renaming the column or the property means
        ''' updating all of these literals too.
        ''' </summary>
        <DisplayName("PONumber")>
        <RadPropertyKey("vw_HaulageReport", "PONumber")>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Built by concatenation with spaces, so "PO1" gives "PONumber = PO1", unlike the
                ' spacing in SetPoNumber.
                SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber " & arithOperator & " " & Convert.ToString(value), "PONumber")
            End Set
        End Property

        ''' <summary>
        ''' The haulage filters use DbType.String, a Unicode string parameter, whereas the sales
        ''' summary codes use AnsiString.
        ''' </summary>
        Public Sub SetCustomerCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")
        End Sub
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CustomerCode", DbType.String, value, arithOperator, String.Format("Customer Code {0} {1}", arithOperator, Convert.ToString(value)), "CustomerCode")
            End Set
        End Property
        Public Sub SetCustomerDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
        End Sub
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset customer description reads back as String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Whatever text arithOperator holds is passed to SetFilter unchanged and also
                ' appears in the caption, so "<>" with "Acme" gives "Customer Description <>
                ' Acme".
                SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, String.Format("Customer Description {0} {1}", arithOperator, Convert.ToString(value)), "CustomerDescription")
            End Set
        End Property
    End Class
#End Region

End Class
