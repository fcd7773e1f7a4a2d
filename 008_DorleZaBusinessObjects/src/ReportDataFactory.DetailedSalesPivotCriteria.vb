' Defines two filter-argument classes nested in ReportDataFactory, both built on the inherited
' FilterArguments store. ServiceInvoiceBatchReportCriteriaArguments adds only a table of
' column-name constants. DetailedSalesPivotReportCriteriaArguments exposes one group of members
' per report column: a Set method that takes a caller-written description, a property whose
' optional operator defaults to "=", and for key columns a list property, a Set...Ids method and a
' combo data source. Every member keys its filter by ViewTableName plus a column name. Single,
' list, range and dynamic filters on the same column therefore address the same field in the base
' store. Reads go back through GetFilterValue or GetFilterParameter with a default that matches
' the property's type.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class ServiceInvoiceBatchReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Column-name constants for code that reads or filters service invoice batch report data.
        ''' Each value is the literal column name, so a wrong spelling or casing here breaks the
        ''' lookup silently rather than at compile time.
        ''' </summary>
        Public Class FieldNames
            Public Const ServiceInvoiceId As String = "ServiceInvoiceId"
            Public Const ServiceInvoiceNumber As String = "ServiceInvoiceNumber"
            Public Const Quantity As String = "Quantity"
            Public Const Description As String = "Description"
            Public Const ChargeRate As String = "ChargeRate"
            Public Const Nett As String = "Nett"
            Public Const Gst As String = "Gst"
            Public Const Total As String = "Total"
            Public Const DebtorId As String = "DebtorId"
            Public Const DebtorCode As String = "DebtorCode"
            Public Const DebtorDescription As String = "DebtorDescription"
            Public Const DebtorAddress As String = "DebtorAddress"
            Public Const Reference As String = "Reference"
            Public Const PaymentTermsCode As String = "PaymentTermsCode"
            Public Const PaymentTermsText As String = "PaymentTermsText"
            Public Const ServiceInvoiceTypeId As String = "ServiceInvoiceTypeId"
            Public Const ServiceInvoiceTypeCode As String = "ServiceInvoiceTypeCode"
            Public Const ServiceInvoiceTypeDescription As String = "ServiceInvoiceTypeDescription"
            Public Const Comment As String = "Comment"
            Public Const ServiceInvoiceDate As String = "ServiceInvoiceDate"
            Public Const DeletedDate As String = "DeletedDate"
            ''' <summary>
            ''' The constant name and its value differ in casing (PoNumber against "PONumber"), and
            ''' the same holds for OrderId and CustomerId. Use the constant rather than retyping the
            ''' name.
            ''' </summary>
            Public Const PoNumber As String = "PONumber"
            Public Const OrderId As String = "OrderID"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const ServiceInvoiceStatusId As String = "ServiceInvoiceStatusId"
            Public Const ServiceInvoiceStatusDescription As String = "ServiceInvoiceStatusDescription"
            Public Const ServiceInvoiceTemplateId As String = "ServiceInvoiceTemplateId"
            Public Const ServiceInvoiceTemplateCode As String = "ServiceInvoiceTemplateCode"
            Public Const ServiceInvoiceTemplateDescription As String = "ServiceInvoiceTemplateDescription"
            Public Const Exported As String = "Exported"
            Public Const ReportName As String = "ReportName"
            Public Const GstApplicable As String = "GstApplicable"
            Public Const CostRate As String = "CostRate"
            Public Const CurrencyCode As String = "CurrencyCode"
            Public Const ExchangeRate As String = "ExchangeRate"
            ''' <summary>
            ''' Unlike every other constant here, this value is wrapped in square brackets, because
            ''' the column name contains spaces.
            ''' </summary>
            Public Const TotalDefaultCurrency As String = "[Total Default Currency]"
            Public Const ServiceInvoiceServiceTypeCode As String = "ServiceInvoiceServiceTypeCode"
            Public Const ServiceInvoiceServiceTypeDescription As String = "ServiceInvoiceServiceTypeDescription"
            Public Const CustomerId As String = "CustomerID"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const FacilityId As String = "FacilityId"
            Public Const FacilityCode As String = "FacilityCode"
            Public Const FacilityDescription As String = "FacilityDescription"
        End Class
    End Class

    Partial Public Class DetailedSalesPivotReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter below is registered against this view name, so all criteria in this class
        ''' apply to that one view.
        ''' </summary>
        Public Const ViewTableName As String = "vw_DetailedSalesPivotReport"

        ''' <summary>
        ''' Creates an empty argument set with no filters. Combo data sources return Nothing until
        ''' mSysArgs has been given a value.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the filters of an existing FilterArguments instance through the base class. This
        ''' lets generic arguments be reopened with this class's typed properties.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' The description is written into the tag exactly as passed. The tag is "Despatch"
        ''' followed by the operator, a space and the description; no space is added before the
        ''' operator.
        ''' </summary>
        Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchID", Global.System.Data.DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
        End Sub

        ''' <summary>
        ''' The RadPropertyKey and DisplayName attributes tie this property to the view and
        ''' DespatchID column, and give it the label "Despatch". That is the same column that
        ''' DespatchIds and SetDespatchIds use.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "DespatchID")>
        <DisplayName("Despatch")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no DespatchID filter is held. Because 0 also comes back when
                ' nothing is set, callers cannot tell "no filter" apart from a filter on id 0
                ' through this getter.
                Return GetFilterValue(ViewTableName, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The operator is the property's optional index argument, so for example
                ' DespatchId(">=") = 5 stores the operator ">=" and the tag "Despatch >= 5".
                SetFilter(ViewTableName, "DespatchID", Global.System.Data.DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
            End Set
        End Property

        ''' <summary>
        ''' Multi-value view of the DespatchID filter. It shares the column key with DespatchId, so
        ''' a list written here and a single value written there address the same stored field.
        ''' </summary>
        Public Property DespatchIds As List(Of Object)
            Get
                ' Reads the raw parameter rather than a typed value, so both a stored list and a
                ' stored scalar can be handled.
                Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "DespatchID")
                If parameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' A stored list of {3, 7} is copied item by item into the result [3, 7]. The
                ' caller receives a new list, so changing it does not change the stored filter.
                If TypeOf parameter.FieldValue Is System.Collections.IList Then
                    For Each value In CType(parameter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    ' A scalar FieldValue such as 5 comes back as the one-item list [5]. If
                    ' FieldValue is Nothing, the result is a one-item list holding Nothing, not an
                    ' empty list.
                    values.Add(parameter.FieldValue)
                End If
                ' When no parameter exists, the early return above gives an empty list instead of
                ' Nothing, so callers can loop over the result without a null check.
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' This overload passes neither a display tag nor a parameter name, unlike
                ' SetDespatchIds. Use SetDespatchIds when the filter needs a readable description.
                SetFilter(ViewTableName, "DespatchID", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores a list filter on DespatchID together with a tag built from the matching display
        ''' codes. The values list is passed on as given; codes only affect the description.
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim tag As String
            If codes IsNot Nothing Then
                ' The codes are joined with ", ". For codes that join to "D1, D2", the next line
                ' makes the tag "Despatch = (D1, D2)".
                tag = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so the tag stays empty rather than
                ' becoming "Despatch = ()". A null codes list also gives an empty tag, through the
                ' Else branch.
                If Len(tag) > 0 Then tag = "Despatch = (" & tag & ")"
            Else
                tag = String.Empty
            End If
            ' The operator is always "=" for a list filter. The last argument names the parameter
            ' after the column, just as the single-value setters do.
            SetFilter(ViewTableName, "DespatchID", Global.System.Data.DbType.Int32, values, "=", tag, "DespatchID")
        End Sub

        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchRef", Global.System.Data.DbType.AnsiString, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
        End Sub

        ''' <summary>
        ''' Text filter. The getter returns an empty string when no DespatchRef filter is held,
        ''' which also cannot be told apart from a filter on an empty reference.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DespatchRef", Global.System.Data.DbType.AnsiString, value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
            End Set
        End Property

        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchDate", Global.System.Data.DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub

        ''' <summary>
        ''' The fixed date filter on DespatchDate. DespatchDate, FromDespatchDate, ToDespatchDate
        ''' and the dynamic type id all use this same column key.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Falls back to Date.MinValue. The From/To getters instead fall back to
                ' Constants.EmptyDateValue, so compare each against its own default.
                Return GetFilterValue(ViewTableName, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", Global.System.Data.DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether DespatchDate currently carries a dynamic filter held by the base class,
        ''' rather than a fixed date.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return MyBase.HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function
        ''' <summary>
        ''' Dynamic filters are stored by a type id string instead of a date value; the date they
        ''' resolve to is worked out outside this class.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID As String
            Get
                Dim parameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                ' Returns an empty string when no dynamic filter exists on DespatchDate, so an
                ' empty result means "not dynamic".
                If parameter Is Nothing Then Return String.Empty
                Return parameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The id is stored with DbType.DateTime because the dynamic value replaces a date
                ' filter on the same column.
                SetDynamicFilter(ViewTableName, "DespatchDate", Global.System.Data.DbType.DateTime, value, "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of the range in one call. The base SetDateRange receives the two bounds
        ''' along with ready-made tags built from ToShortDateString, so the tag text follows the
        ''' current culture's date format.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' The tags use ">=" and "<=", so both bounds are inclusive. Passing the same date as
            ' fromDate and toDate selects that single day, as far as the stored time part allows.
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' The lower bound is stored under the parameter name from GetFromParameterName. This lets
        ''' it sit beside the upper bound on the same DespatchDate column without replacing it.
        ''' </summary>
        Public Property FromDespatchDate As Date
            Get
                ' This overload of GetFilterValue also takes the parameter name, so it reads only
                ' the lower bound. It returns Constants.EmptyDateValue when that bound is absent.
                Return GetFilterValue(ViewTableName, "DespatchDate", MyBase.GetFromParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As Date)
                ' The operator is fixed at ">=" here, whatever operator a caller might use with
                ' DespatchDate.
                SetFilter(ViewTableName, "DespatchDate", Global.System.Data.DbType.DateTime, Value, ">=", "Despatch Date >= " & Value.ToShortDateString, MyBase.GetFromParameterName("DespatchDate"))
            End Set
        End Property
        ''' <summary>
        ''' The upper bound mirrors FromDespatchDate, using GetToParameterName and a fixed "&lt;=".
        ''' </summary>
        Public Property ToDespatchDate As Date
            Get
                ' Reads only the "<=" bound; it falls back to Constants.EmptyDateValue when no
                ' upper bound was set.
                Return GetFilterValue(ViewTableName, "DespatchDate", MyBase.GetToParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(ViewTableName, "DespatchDate", Global.System.Data.DbType.DateTime, Value, "<=", "Despatch Date <= " & Value.ToShortDateString, MyBase.GetToParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' String filter with the same shape as DespatchRef: the description is used as given, and
        ''' the value is stored as DbType.AnsiString.
        ''' </summary>
        Public Sub SetConsignmentNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ConsignmentNo", Global.System.Data.DbType.AnsiString, value, arithOperator, "Consignment No" & arithOperator & " " & description, "ConsignmentNo")
        End Sub

        Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ConsignmentNo", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ConsignmentNo", Global.System.Data.DbType.AnsiString, value, arithOperator, "Consignment No " & arithOperator & " " & Convert.ToString(value), "ConsignmentNo")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter. The operator argument makes range checks possible, for example
        ''' SetTransportCost(100, "100", "&gt;") gives the tag "Transport Cost&gt; 100".
        ''' </summary>
        Public Sub SetTransportCost(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCost", Global.System.Data.DbType.Decimal, value, arithOperator, "Transport Cost" & arithOperator & " " & description, "TransportCost")
        End Sub

        Public Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The 0.0@ literal is a Decimal zero, so the default matches the property type. A
                ' zero result may mean either "unset" or "filter on 0".
                Return GetFilterValue(ViewTableName, "TransportCost", 0.0@)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "TransportCost", Global.System.Data.DbType.Decimal, value, arithOperator, "Transport Cost " & arithOperator & " " & Convert.ToString(value), "TransportCost")
            End Set
        End Property

        ''' <summary>
        ''' UnitPrice follows the TransportCost pattern, with the same Decimal storage and zero
        ''' default.
        ''' </summary>
        Public Sub SetUnitPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "UnitPrice", Global.System.Data.DbType.Decimal, value, arithOperator, "Unit Price" & arithOperator & " " & description, "UnitPrice")
        End Sub

        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, "UnitPrice", 0.0@)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "UnitPrice", Global.System.Data.DbType.Decimal, value, arithOperator, "Unit Price " & arithOperator & " " & Convert.ToString(value), "UnitPrice")
            End Set
        End Property

        ''' <summary>
        ''' OrderID filter. The single-value, list and Set...Ids members below all share the
        ''' "OrderID" column key.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderID", Global.System.Data.DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderID", Global.System.Data.DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
            End Set
        End Property

        ''' <summary>
        ''' Supplies the rows for an order picker. On every read it builds a new Order object from
        ''' the system arguments and returns that object's FetchListForComboControl result.
        ''' </summary>
        Public ReadOnly Property Order_DataSource() As DataTable
            Get
                ' Returns Nothing when no system arguments are attached, for example after the
                ' parameterless constructor, so UI bindings must allow a null source.
                If mSysArgs Is Nothing Then Return Nothing
                Dim args As ISystemArguments = mSysArgs
                ' The assignment to ISystemArguments just before this line makes the argument type
                ' that the Order constructor receives explicit.
                Dim businessObject As New Order(args)
                Return businessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same list handling as DespatchIds: a fresh list is returned, a scalar is wrapped as one
        ''' item, and an empty list comes back when no filter exists.
        ''' </summary>
        Public Property OrderIds As List(Of Object)
            Get
                Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderID")
                If parameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf parameter.FieldValue Is System.Collections.IList Then
                    For Each value In CType(parameter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(parameter.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "OrderID", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Tag example: codes that join to "A, B" give "Order = (A, B)". Null or empty codes leave
        ''' the tag empty.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim tag As String
            If codes IsNot Nothing Then
                tag = String.Join(", ", codes)
                If Len(tag) > 0 Then tag = "Order = (" & tag & ")"
            Else
                tag = String.Empty
            End If
            SetFilter(ViewTableName, "OrderID", Global.System.Data.DbType.Int32, values, "=", tag, "OrderID")
        End Sub

        ''' <summary>
        ''' BatchId follows the OrderId pattern. Its column key is "BatchId", with a lower-case d,
        ''' unlike "OrderID" and "DespatchID".
        ''' </summary>
        Public Sub SetBatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "BatchId", Global.System.Data.DbType.Int32, value, arithOperator, "Batch" & arithOperator & " " & description, "BatchId")
        End Sub

        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "BatchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "BatchId", Global.System.Data.DbType.Int32, value, arithOperator, "Batch " & arithOperator & " " & Convert.ToString(value), "BatchId")
            End Set
        End Property

        ''' <summary>
        ''' A batch picker source built the same way as Order_DataSource. It returns Nothing when
        ''' mSysArgs is missing.
        ''' </summary>
        Public ReadOnly Property Batch_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim args As ISystemArguments = mSysArgs
                Dim businessObject As New Batch(args)
                Return businessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Returns a copy of the BatchId filter values. A single stored value is wrapped as a
        ''' one-item list.
        ''' </summary>
        Public Property BatchIds As List(Of Object)
            Get
                Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "BatchId")
                If parameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf parameter.FieldValue Is System.Collections.IList Then
                    For Each value In CType(parameter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(parameter.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "BatchId", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes that join to "B1, B2" give the tag "Batch = (B1, B2)". Values are stored with the
        ''' fixed "=" operator.
        ''' </summary>
        Public Sub SetBatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim tag As String
            If codes IsNot Nothing Then
                tag = String.Join(", ", codes)
                If Len(tag) > 0 Then tag = "Batch = (" & tag & ")"
            Else
                tag = String.Empty
            End If
            SetFilter(ViewTableName, "BatchId", Global.System.Data.DbType.Int32, values, "=", tag, "BatchId")
        End Sub

        Public Sub SetBatchCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "BatchCode", Global.System.Data.DbType.AnsiString, value, arithOperator, "Batch Code" & arithOperator & " " & description, "BatchCode")
        End Sub

        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "BatchCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "BatchCode", Global.System.Data.DbType.AnsiString, value, arithOperator, "Batch Code " & arithOperator & " " & Convert.ToString(value), "BatchCode")
            End Set
        End Property

        ''' <summary>
        ''' PlantingId follows the same single-value, list and data-source pattern as BatchId, keyed
        ''' by "PlantingId".
        ''' </summary>
        Public Sub SetPlantingId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PlantingId", Global.System.Data.DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, "PlantingId")
        End Sub

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "PlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PlantingId", Global.System.Data.DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & Convert.ToString(value), "PlantingId")
            End Set
        End Property

        ''' <summary>
        ''' Fetches the planting list through a new Planting object on each read; it returns Nothing
        ''' when mSysArgs is missing.
        ''' </summary>
        Public ReadOnly Property Planting_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim args As ISystemArguments = mSysArgs
                Dim businessObject As New Planting(args)
                Return businessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Copies the stored PlantingId values into a new list, or returns an empty list when no
        ''' filter is held.
        ''' </summary>
        Public Property PlantingIds As List(Of Object)
            Get
                Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "PlantingId")
                If parameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf parameter.FieldValue Is System.Collections.IList Then
                    For Each value In CType(parameter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(parameter.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PlantingId", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' An empty or null codes list leaves the tag empty, so no "Planting = ()" text is
        ''' produced.
        ''' </summary>
        Public Sub SetPlantingIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim tag As String
            If codes IsNot Nothing Then
                tag = String.Join(", ", codes)
                If Len(tag) > 0 Then tag = "Planting = (" & tag & ")"
            Else
                tag = String.Empty
            End If
            SetFilter(ViewTableName, "PlantingId", Global.System.Data.DbType.Int32, values, "=", tag, "PlantingId")
        End Sub

        Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PlantingCode", Global.System.Data.DbType.AnsiString, value, arithOperator, "Planting Code" & arithOperator & " " & description, "PlantingCode")
        End Sub

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "PlantingCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PlantingCode", Global.System.Data.DbType.AnsiString, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), "PlantingCode")
            End Set
        End Property

        ''' <summary>
        ''' SupplierId follows the same pattern. SupplierCode and SupplierDescription below are
        ''' separate text filters, not bound to this id.
        ''' </summary>
        Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", Global.System.Data.DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierId", Global.System.Data.DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' The supplier picker source is built the same way as the other data sources; each read
        ''' creates a new Supplier object.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim args As ISystemArguments = mSysArgs
                Dim businessObject As New Supplier(args)
                Return businessObject.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Returns a copy of the SupplierId values, with a scalar wrapped as a one-item list.
        ''' </summary>
        Public Property SupplierIds As List(Of Object)
            Get
                Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId")
                If parameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf parameter.FieldValue Is System.Collections.IList Then
                    For Each value In CType(parameter.FieldValue, System.Collections.IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(parameter.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "SupplierId", Global.System.Data.DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes that join to "S1" give the tag "Supplier = (S1)". The values go into the
        ''' "SupplierId" filter with "=".
        ''' </summary>
        Public Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim tag As String
            If codes IsNot Nothing Then
                tag = String.Join(", ", codes)
                If Len(tag) > 0 Then tag = "Supplier = (" & tag & ")"
            Else
                tag = String.Empty
            End If
            SetFilter(ViewTableName, "SupplierId", Global.System.Data.DbType.Int32, values, "=", tag, "SupplierId")
        End Sub

        ''' <summary>
        ''' Stores the code text as DbType.AnsiString. It can be set alongside SupplierId; the two
        ''' filters live under different column keys.
        ''' </summary>
        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", Global.System.Data.DbType.AnsiString, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierCode", Global.System.Data.DbType.AnsiString, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the supplier description. The operator is passed on unchanged, so its
        ''' meaning depends on how the base class interprets it.
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", Global.System.Data.DbType.AnsiString, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierDescription", Global.System.Data.DbType.AnsiString, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property

        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", Global.System.Data.DbType.AnsiString, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderNumber", Global.System.Data.DbType.AnsiString, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property

        ''' <summary>
        ''' The tag here uses the raw column name "PONumber" with no spaced label, for example
        ''' "PONumber= " followed by the description.
        ''' </summary>
        Public Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PONumber", Global.System.Data.DbType.AnsiString, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
        End Sub

        ''' <summary>
        ''' Reads and writes the "PONumber" column. An empty string is returned when no filter
        ''' exists.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PONumber", Global.System.Data.DbType.AnsiString, value, arithOperator, "PONumber " & arithOperator & " " & Convert.ToString(value), "PONumber")
            End Set
        End Property

        ''' <summary>
        ''' A three-state filter. It goes through SetYesNoAnyStateFilter, which receives no DbType
        ''' and no parameter name, unlike the other setters.
        ''' </summary>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' Falls back to YesNoAnyState.Any when no Exported filter is held, so an unset
                ' filter reads as "any".
                Return GetFilterValue(ViewTableName, "Exported", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Convert.ToString on the enum gives its member name. For example, Exported =
                ' YesNoAnyState.Yes produces the tag "Exported= Yes".
                SetYesNoAnyStateFilter(ViewTableName, "Exported", value, arithOperator, "Exported" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Reads as Any when no filter on it exists in the arguments, and the getter ignores the
        ''' operator argument.
        ''' </summary>
        Public Property SentToAccounts(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' Uses the same three-state storage as Exported, keyed by the "SentToAccounts"
                ' column.
                Return GetFilterValue(ViewTableName, "SentToAccounts", YesNoAnyState.Any)
            End Get
            Set(value As Data.YesNoAnyState)
                ' The tag combines the label, the operator and the enum member name, for example
                ' "Sent To Accounts= No" for YesNoAnyState.No.
                SetYesNoAnyStateFilter(ViewTableName, "SentToAccounts", value, arithOperator, "Sent To Accounts" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
    End Class

End Class
