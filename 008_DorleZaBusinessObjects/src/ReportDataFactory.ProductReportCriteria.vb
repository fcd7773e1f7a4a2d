' Typed wrappers turn report filter choices into FilterArguments entries for two report criteria
' classes: grower cost analysis, and the product report read from vw_ProductReport. Every member
' pairs a view name with a field name and passes it to the inherited SetFilter, GetFilterValue,
' GetFilterParameter and dynamic-filter helpers, so the base class holds all of the state. Each
' filtered field comes as a Set method that takes a caller-supplied caption, a property whose
' setter builds its own caption from the value, and, for Id fields, a multi-value list form. The
' _DataSource properties fill combo controls and need mSysArgs to be set first.
Imports System.ServiceModel
Imports DorleZa.BaseParentObject
Imports Torvovia.Core.CommonConversion
Imports DorleZa.DapperObjects
Imports DorleZa.BusinessObjects.ReportHelpers
Imports DorleZa.BusinessObjects.ReportHelpers.FPReportHelper
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.CriteriaTypeHelpers
Imports System.ComponentModel
Imports Z.BulkOperations
Imports DorleZa.MYOBApiCommunication.DataTypes
Imports DorleZa.MYOBApiCommunication
Imports System.ComponentModel.DataAnnotations


Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class GrowerCostAnalysisReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Field-name strings that the grower cost criteria use as keys when writing and reading
        ''' filters. A setter and its getter must pass the same constant to find the same filter, so
        ''' changing a value here moves where both sides look.
        ''' </summary>
        Public Class FieldNames
            ''' <summary>
            ''' The value's casing differs from the constant's name (PaymentRunID for PaymentRunId),
            ''' and the same holds for ChargeMethodID, ProductGroupID and BrandID; the value is what
            ''' gets passed on.
            ''' </summary>
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
            Public Const CostTypeId As String = "CostTypeId"
            Public Const CostTypeCode As String = "CostTypeCode"
            Public Const CostTypeDescription As String = "CostTypeDescription"
            Public Const Quantity As String = "Quantity"
            Public Const Rate As String = "Rate"
            Public Const Total As String = "Total"
            Public Const ChargeMethodId As String = "ChargeMethodID"
            Public Const ChargeMethodCode As String = "ChargeMethodCode"
            Public Const ChargeMethodDescription As String = "ChargeMethodDescription"
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const PickingMethodId As String = "PickingMethodId"
            Public Const PickingMethodCode As String = "PickingMethodCode"
            Public Const PickingMethodDescription As String = "PickingMethodDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const ProductGroupId As String = "ProductGroupID"
            Public Const ProductGroupCode As String = "ProductGroupCode"
            Public Const ProductGroupDescription As String = "ProductGroupDescription"
            Public Const GradeId As String = "GradeId"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"

            ''' <summary>
            ''' BrandId and PackTypeId are the only Id constants this class uses for both
            ''' single-value and list filters.
            ''' </summary>
            Public Const BrandId As String = "BrandID"
            Public Const BrandCode As String = "BrandCode"
            Public Const BrandDescription As String = "BrandDescription"

            Public Const PackTypeId As String = "PackTypeId"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"

            ''' <summary>
            ''' The one date field here; the plain, dynamic and from/to date members all key on it.
            ''' </summary>
            Public Const InvoiceDate As String = "InvoiceDate"
        End Class

        ''' <summary>
        ''' Get or set the Brand Ids that will be used by the report filter
        ''' </summary>
        Public Property BrandIds() As List(Of Object)
            Get
                Dim values As New List(Of Object)
                ' Looks up the raw filter entry rather than a typed value, so both a single value
                ' and a stored list can be read.
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, FieldNames.BrandId)
                ' No brand filter gives an empty list rather than Nothing, so callers can
                ' enumerate the result without a null check.
                If filterParam Is Nothing Then
                    Return values
                End If

                Dim result As New List(Of Object)

                ' A stored list is copied item by item into a new list: FieldValue {3, 7} returns
                ' {3, 7}. Changing the returned list does not change the stored filter.
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        result.Add(value)
                    Next
                Else
                    ' A single stored value is wrapped in a one-item list, so FieldValue 5 returns
                    ' {5}.
                    result.Add(filterParam.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                ' Sets the list with "=" and no caption or parameter name; use SetBrandIds to give
                ' the filter a readable caption.
                SetFilter(ViewTableName, FieldNames.BrandId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the brand list filter and builds its caption from the matching codes, which are
        ''' used only for display and never for matching.
        ''' </summary>
        Public Sub SetBrandIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                ' Codes {"A1", "B2"} join to "A1, B2" and become "Brand = (A1, B2)". An empty
                ' codes list joins to an empty string, fails the length test and leaves the
                ' caption blank.
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Brand = (" & description & ")"
                End If
            Else
                ' Nothing for codes also gives a blank caption, so the filter is stored with no
                ' description.
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.BrandId, DbType.Int32, values, "=", description, FieldNames.BrandId)
        End Sub

        Public Sub SetBrandCode(ByVal value As String,
                                     ByVal description As String,
                                     Optional arithOperator As String = "=")
            ' The caption has no space before the operator: value "X", description "Crate" and the
            ' default operator give "Brand Code= Crate".
            SetFilter(ViewTableName, FieldNames.BrandCode, DbType.String, value, arithOperator, "Brand Code" & arithOperator & " " & description, FieldNames.BrandCode)
        End Sub
        ''' <summary>
        ''' The optional operator only affects the setter; the getter ignores it and passes
        ''' String.Empty as the default for when no brand code filter exists.
        ''' </summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.BrandCode, String.Empty)
            End Get
            Set(value As String)
                ' Unlike SetBrandCode, this caption comes from the value itself with spaces around
                ' the operator: value "X" gives "Brand Code = X".
                SetFilter(ViewTableName, FieldNames.BrandCode, DbType.String, value, arithOperator, "Brand Code " & arithOperator & " " & Convert.ToString(value), FieldNames.BrandCode)
            End Set
        End Property
        Public Sub SetBrandDescription(ByVal value As String,
                                     ByVal description As String,
                                     Optional arithOperator As String = "=")
            ' Same pattern as SetBrandCode, for the description column; the caller's description
            ' text goes into the caption, not the value.
            SetFilter(ViewTableName, FieldNames.BrandDescription, DbType.String, value, arithOperator, "Brand Description" & arithOperator & " " & description, FieldNames.BrandDescription)
        End Sub
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.BrandDescription, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.BrandDescription, DbType.String, value, arithOperator, "Brand Description " & arithOperator & " " & Convert.ToString(value), FieldNames.BrandDescription)
            End Set
        End Property

        ''' <summary>
        ''' Stores a single pack type id filter as Int32 and lets the caller choose the operator and
        ''' caption text.
        ''' </summary>
        Public Sub SetPackTypeId(ByVal value As Integer,
                                     ByVal description As String,
                                     Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "Pack Type" & arithOperator & " " & description, FieldNames.PackTypeId)
        End Sub

        ''' <summary>
        ''' Passes 0 as the default when no pack type filter exists. This reads the same field key
        ''' as PackTypeIds.
        ''' </summary>
        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PackTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "Pack Type " & arithOperator & " " & Convert.ToString(value), FieldNames.PackTypeId)
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Each read builds a new PackType object and calls
        ''' FetchListForComboControl again, so callers that bind repeatedly should keep the table.
        ''' </summary>
        Public ReadOnly Property PackType_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New PackType(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads the same PackTypeId entry as the single-value property, either flattening a stored
        ''' list or wrapping one value; with no filter it returns an empty list.
        ''' </summary>
        Public Property PackTypeIds() As List(Of Object)
            Get
                Dim values As New List(Of Object)
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, FieldNames.PackTypeId)
                If filterParam Is Nothing Then
                    Return values
                End If

                Dim result As New List(Of Object)

                If TypeOf filterParam.FieldValue Is IList Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        result.Add(value)
                    Next
                Else
                    result.Add(filterParam.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.PackTypeId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Captions work as in SetBrandIds: codes {"CTN"} give "Pack Type = (CTN)", and Nothing or
        ''' empty codes give a blank caption.
        ''' </summary>
        Public Sub SetPackTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Pack Type = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PackTypeId, DbType.Int32, values, "=", description, FieldNames.PackTypeId)
        End Sub

        ''' <summary>
        ''' String filter on the pack type code column, with the caller's description placed
        ''' straight after the operator.
        ''' </summary>
        Public Sub SetPackTypeCode(ByVal value As String,
                                     ByVal description As String,
                                     Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PackTypeCode, DbType.String, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, FieldNames.PackTypeCode)
        End Sub

        ''' <summary>
        ''' The getter uses String.Empty as its default; the setter's caption reads "Pack Type Code
        ''' = " followed by the value.
        ''' </summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PackTypeCode, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.PackTypeCode, DbType.String, value, arithOperator, "Pack Type Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PackTypeCode)
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetPackTypeCode, for the pack type description column.
        ''' </summary>
        Public Sub SetPackTypeDescription(ByVal value As String,
                                     ByVal description As String,
                                     Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PackTypeDescription, DbType.String, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, FieldNames.PackTypeDescription)
        End Sub
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PackTypeDescription, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.PackTypeDescription, DbType.String, value, arithOperator, "Pack Type Description " & arithOperator & " " & Convert.ToString(value), FieldNames.PackTypeDescription)
            End Set
        End Property

        ''' <summary>
        ''' Sets a single invoice date filter with any operator, typed DbType.DateTime; the caller
        ''' supplies the caption text.
        ''' </summary>
        Public Sub SetInvoiceDate(ByVal value As Date,
                                     ByVal description As String,
                                     Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator, "Invoice Date" & arithOperator & " " & description, FieldNames.InvoiceDate)
        End Sub
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' This getter defaults to Date.MinValue, while the from/to getters below default
                ' to Constants.EmptyDateValue; compare against the right one when checking whether
                ' a date is set.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.InvoiceDate, Date.MinValue)
            End Get
            Set(value As Date)
                ' Convert.ToString gives the full date and time in the caption, unlike the
                ' short-date captions used for ranges.
                SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator, "Invoice Date " & arithOperator & " " & Convert.ToString(value), FieldNames.InvoiceDate)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether the invoice date is driven by a dynamic parameter instead of a fixed
        ''' value.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.InvoiceDate)
        End Function

        ''' <summary>
        ''' Returns String.Empty when no dynamic invoice date filter exists, so an empty string
        ''' means a fixed or absent date.
        ''' </summary>
        Public Property InvoiceDateDynamicParameterTypeID As String
            Get
                Dim dynParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.InvoiceDate)
                If dynParameter Is Nothing Then
                    Return String.Empty
                End If
                Return dynParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' The string assigned is the dynamic parameter type id, passed with the invoice
                ' date field, DateTime type and field name as parameter name.
                SetDynamicFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, FieldNames.InvoiceDate)
            End Set
        End Property

        ''' <summary>
        ''' Sets both range bounds in one call through the base SetDateRange, each with its own
        ''' "&gt;=" or "&lt;=" caption.
        ''' </summary>
        Public Sub SetInvoiceDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' ToShortDateString follows the current culture, so captions differ between regional
            ' settings; the dates themselves are passed as Date values.
            SetDateRange(ViewTableName, FieldNames.InvoiceDate, fromDate, toDate, "Invoice Date >= " & fromDate.ToShortDateString, "Invoice Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower bound of the invoice date range, stored under the base class's from-parameter name
        ''' so it can coexist with the upper bound on the same field.
        ''' </summary>
        Public Property FromInvoiceDate() As Date
            Get
                ' This four-argument GetFilterValue names the parameter explicitly, so it reads
                ' only the ">=" bound and not a plain InvoiceDate filter.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.InvoiceDate, MyBase.GetFromParameterName(FieldNames.InvoiceDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, ">=", "Invoice Date >= " & value.ToShortDateString, MyBase.GetFromParameterName(FieldNames.InvoiceDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound, stored under the to-parameter name with "&lt;=". Setting both this and
        ''' FromInvoiceDate has the same effect as one SetInvoiceDateDateRange call, apart from
        ''' which helper stores it.
        ''' </summary>
        Public Property ToInvoiceDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.InvoiceDate, MyBase.GetToParameterName(FieldNames.InvoiceDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.InvoiceDate, DbType.DateTime, value, "<=", "Invoice Date <= " & value.ToShortDateString, MyBase.GetToParameterName(FieldNames.InvoiceDate))
            End Set
        End Property


    End Class

    Partial Public Class ProductReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Empty criteria; filters are added later through the setters below.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds product criteria from any FilterArguments by calling LoadFromBaseArgs after the
        ''' base constructor, so filters set on a generic argument object carry over here.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.New()
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Every filter in this class is keyed to this view name, and the field names below are
        ''' passed as string literals rather than constants.
        ''' </summary>
        Public Const ViewTableName As String = "vw_ProductReport"

        ''' <summary>
        ''' Single product id filter with a caller-supplied operator; like the other Set methods,
        ''' the caption has no space before the operator.
        ''' </summary>
        Public Sub SetProductId(ByVal value As Integer,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary>
        ''' These attributes tie ProductId to vw_ProductReport for the UI: a "Product" label, list
        ''' filtering turned on, and the MultiSelectProducts editor hint.
        ''' </summary>
        <RadPropertyKey(ReportDataFactory.ProductReportCriteriaArguments.ViewTableName, "ProductId")>
        <DisplayName("Product")>
        <RadListFilter(True)>
        <UIHint("MultiSelectProducts")>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the default when no product filter exists; ProductIds reads the same
                ' field, including when several products were chosen.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property


        ''' <summary>
        ''' Returns Nothing without mSysArgs, otherwise a new product combo list fetched on each
        ''' read.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Product(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Multi-select view of the ProductId filter: an empty list when nothing is set, the stored
        ''' list's items when a list was set, or the single value wrapped in a list.
        ''' </summary>
        Public Property ProductIds() As List(Of Object)
            Get
                Dim values As New List(Of Object)
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductId")
                If filterParam Is Nothing Then
                    Return values
                End If

                Dim result As New List(Of Object)

                If TypeOf filterParam.FieldValue Is IList Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        result.Add(value)
                    Next
                Else
                    result.Add(filterParam.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                ' Writes the list with a fixed "=" and no caption; SetProductIds adds a caption
                ' built from codes.
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Captions work as in the other Set...Ids methods: codes {"P1", "P2"} give "Product = (P1,
        ''' P2)", and Nothing or empty codes leave the caption blank.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Product = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", description, "ProductId")
        End Sub

        ''' <summary>
        ''' String match on product code; the operator is inserted into the caption exactly as
        ''' given.
        ''' </summary>
        Public Sub SetProductCode(ByVal value As String,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property
        ''' <summary>
        ''' Product description filter, following the code filter's pattern with its own column.
        ''' </summary>
        Public Sub SetProductDescription(ByVal value As String,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single variety id filter keyed on "VarietyId"; VarietyId and VarietyIds below read that
        ''' same key.
        ''' </summary>
        Public Sub SetVarietyId(ByVal value As Integer,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub
        ''' <summary>
        ''' The getter falls back to 0; the setter uses its optional operator to build both the
        ''' filter and the caption.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property
        ''' <summary>
        ''' Variety combo source; Nothing until mSysArgs is set, and fetched fresh on every read.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Variety(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Empty list with no filter, otherwise the stored list flattened or the single value
        ''' wrapped.
        ''' </summary>
        Public Property VarietyIds() As List(Of Object)
            Get
                Dim values As New List(Of Object)
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "VarietyId")
                If filterParam Is Nothing Then
                    Return values
                End If

                Dim result As New List(Of Object)

                If TypeOf filterParam.FieldValue Is IList Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        result.Add(value)
                    Next
                Else
                    result.Add(filterParam.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' An empty codes list still sets the filter, with a blank caption, because String.Join
        ''' returns an empty string and the length test fails.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Variety = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", description, "VarietyId")
        End Sub

        ''' <summary>
        ''' Variety code filter; the description text, not the value, appears after the operator in
        ''' the caption.
        ''' </summary>
        Public Sub SetVarietyCode(ByVal value As String,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        ''' <summary>
        ''' Variety description filter, same shape as SetVarietyCode.
        ''' </summary>
        Public Sub SetVarietyDescription(ByVal value As String,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single grade id filter with a caller-chosen operator and caption text.
        ''' </summary>
        Public Sub SetGradeId(ByVal value As Integer,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub
        ''' <summary>
        ''' Passes 0 as the default for a missing grade filter. Reading this after a list was set
        ''' through GradeIds depends on how the base GetFilterValue converts a list.
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property
        ''' <summary>
        ''' Grade combo source; Nothing when mSysArgs is missing.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Grade(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Copies a stored grade list into a new list, so the caller's changes do not reach the
        ''' filter.
        ''' </summary>
        Public Property GradeIds() As List(Of Object)
            Get
                Dim values As New List(Of Object)
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "GradeId")
                If filterParam Is Nothing Then
                    Return values
                End If

                Dim result As New List(Of Object)

                If TypeOf filterParam.FieldValue Is IList Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        result.Add(value)
                    Next
                Else
                    result.Add(filterParam.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"1", "2"} give "Grade = (1, 2)"; Nothing for codes gives an empty caption.
        ''' </summary>
        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Grade = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", description, "GradeId")
        End Sub

        ''' <summary>
        ''' Grade code string filter with the operator placed directly after "Grade Code" in the
        ''' caption.
        ''' </summary>
        Public Sub SetGradeCode(ByVal value As String,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        ''' <summary>
        ''' Grade description filter; the caller's description is placed after the operator in the
        ''' caption.
        ''' </summary>
        Public Sub SetGradeDescription(ByVal value As String,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
        End Sub
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single produce id filter keyed on "ProduceId", which ProduceId and ProduceIds also read.
        ''' </summary>
        Public Sub SetProduceId(ByVal value As Integer,
                                         ByVal description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub
        ''' <summary>
        ''' Falls back to 0 when no produce filter is present; the getter ignores the operator
        ''' argument.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property
        ''' <summary>
        ''' Produce combo source; returns Nothing when mSysArgs is not set, otherwise builds a new
        ''' Produce object and fetches its list.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Produce(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same flattening as the other list getters: a list value is copied and a scalar becomes a
        ''' one-item list.
        ''' </summary>
        Public Property ProduceIds() As List(Of Object)
            Get
                Dim values As New List(Of Object)
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProduceId")
                If filterParam Is Nothing Then
                    Return values
                End If

                Dim result As New List(Of Object)

                If TypeOf filterParam.FieldValue Is IList Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        result.Add(value)
                    Next
                Else
                    result.Add(filterParam.FieldValue)
                End If

                Return result
            End Get
            Set(value As List(Of Object))
                ' Plain "=" list filter with no caption or parameter name, and no SetProduceIds
                ' counterpart, so this setter is the only way to set a produce list.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

    End Class

End Class
