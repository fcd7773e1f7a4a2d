' Builds filter criteria for reports by storing each condition through the inherited
' FilterArguments helpers, keyed by a view name plus a column name. Most fields come as a pair.
' One half is a property whose getter reads the stored value with a type-appropriate fallback and
' whose setter stores value, operator and a readable description built from the value. The other
' half is a SetX method that takes that description from the caller instead. Multi-select fields
' add an Ids list property and a SetXIds method that take the ids and the display codes, and the
' _DataSource properties build combo lists from business objects only once mSysArgs is set. Every
' call keys on the nested FieldNames constants, so a renamed view column must be changed there.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class InwardsReceiptPackListingReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Single-value pallet filter stored under the PalletId column, the same view and column
        ''' key that PalletIds and SetPalletIds use. The getter hands 0 to GetFilterValue as the
        ''' fallback value. The setter builds the description from operator and value, for example
        ''' arithOperator "&gt;" and value 12 give "Pallet &gt; 12".
        ''' </summary>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletId)
            End Set
        End Property

        ''' <summary>
        ''' Returns the pallet filter as a list whatever shape it was stored in, so callers of a
        ''' multi-select control can read it uniformly.
        ''' </summary>
        Public Property PalletIds() As List(Of Object)
            Get
                Dim result As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PalletId)
                If result IsNot Nothing Then
                    Dim ids As New List(Of Object)()
                    ' A list stored by the setter below or by SetPalletIds arrives as an IList and
                    ' is copied element by element into a fresh list. A single value stored
                    ' through PalletId is a scalar and is wrapped instead, so a stored 7 comes
                    ' back as a one-item list {7}.
                    If TypeOf result.FieldValue Is System.Collections.IList Then
                        For Each value In DirectCast(result.FieldValue, System.Collections.IList)
                            ids.Add(value)
                        Next
                    Else
                        ids.Add(result.FieldValue)
                    End If
                    Return ids
                End If
                ' With no parameter under this key the result is an empty list rather than
                ' Nothing, so callers can loop over it without a null check.
                Return New List(Of Object)()
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the whole list with the fixed operator "=" and passes no description or
                ' parameter name, unlike SetPalletIds which supplies both.
                SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores the selected pallet ids as one "=" filter, with a description built from the
        ''' matching display codes rather than the raw ids; values and codes are separate lists and
        ''' are not checked against each other.
        ''' </summary>
        Public Sub SetPalletIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                ' Codes {"P1", "P2"} join to "P1, P2" and become "Pallet = (P1, P2)". An empty
                ' codes list joins to an empty string, fails the length test and stays empty
                ' instead of becoming "Pallet = ()".
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Pallet = (" & description & ")"
                End If
            Else
                ' A Nothing codes list gives an empty description rather than an error, while the
                ' ids are still stored.
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, values, "=", description, FieldNames.PalletId)
        End Sub

        ''' <summary>
        ''' Column names in the pack listing view. The string values, not the constant names, are
        ''' what get keyed, and some differ in casing from their names: BrandId maps to "BrandID",
        ''' PackStatusId to "PackStatusID" and PalletTypeId to "PalletTypeID".
        ''' </summary>
        Public Class FieldNames
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
            Public Const SourceFacility As String = "SourceFacility"
            Public Const DestinationFacility As String = "DestinationFacility"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const ReceiptedFacility As String = "ReceiptedFacility"
            Public Const PackNumber As String = "PackNumber"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const PackStatus As String = "PackStatus"
            Public Const Weight As String = "Weight"
            Public Const DespatchNumber As String = "DespatchNumber"
            Public Const PackrunNumber As String = "PackrunNumber"
            Public Const OrderType As String = "OrderType"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const FacilityDescription As String = "FacilityDescription"
            Public Const ReceiptedDate As String = "ReceiptedDate"
            Public Const InwardsReceiptType As String = "InwardsReceiptType"
            Public Const PalletType As String = "PalletType"
            Public Const InwardsProduct As String = "InwardsProduct"
            Public Const ProductId As String = "ProductId"
            Public Const ProduceId As String = "ProduceId"
            Public Const VarietyId As String = "VarietyId"
            Public Const GradeId As String = "GradeId"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const PackTypeId As String = "PackTypeId"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductColourId As String = "ProductColourId"
            Public Const BrandId As String = "BrandID"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const BrandCode As String = "BrandCode"
            Public Const ProductColourCode As String = "ProductColourCode"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const GradeCode As String = "GradeCode"
            Public Const SourceFacilityId As String = "SourceFacilityId"
            Public Const DestinationFacilityId As String = "DestinationFacilityId"
            Public Const InwardsReceiptTypeId As String = "InwardsReceiptTypeId"
            Public Const PackStatusId As String = "PackStatusID"
            Public Const PalletTypeId As String = "PalletTypeID"
            Public Const Product As String = "Product"
            Public Const SupplierModule As String = "SupplierModule"
            Public Const PalletId As String = "PalletId"
        End Class
    End Class

    ''' <summary>
    ''' Criteria for the purchase order pivot report. Every filter is keyed on ViewTableName plus a
    ''' FieldNames column, several of which are bracketed column names containing spaces.
    ''' </summary>
    Public Class PurchaseOrderPivotReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Shared by every getter and setter in this class as the first half of each filter key.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PurchaseOrderPivotReport"

        ''' <summary>
        ''' Leaves the filter set as the base constructor creates it.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' Builds the criteria from an existing FilterArguments. The base constructor runs first,
        ''' then LoadFromBaseArgs copies the source arguments into this instance.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.New()
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Uses the caller's description text instead of the raw value, and puts no space between
        ''' the column name and the operator. For example, SetCode("A1", "Apples", "&gt;=") records
        ''' "Code&gt;= Apples".
        ''' </summary>
        Public Sub SetCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Code, DbType.String, value, arithOperator, FieldNames.Code & arithOperator & " " & description, FieldNames.Code)
        End Sub

        ''' <summary>
        ''' Code is the only filter in this class that carries display and property-key attributes;
        ''' both name the same view and column that the getter and setter use.
        ''' </summary>
        <DisplayName("Code")>
        <RadPropertyKey(ViewTableName, FieldNames.Code)>
        Public Property Code(Optional arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty, so an empty string is returned both when no Code
                ' filter is set and when one was set to an empty value.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Code, String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description shows the raw value with spaces around the operator, so value
                ' "A1" with the default operator gives "Code = A1".
                SetFilter(ViewTableName, FieldNames.Code, DbType.String, value, arithOperator, "Code " & arithOperator & " " & Convert.ToString(value), FieldNames.Code)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetCode on the Description column, for example value "x", description
        ''' "Boxes" and operator "=" record "Description= Boxes".
        ''' </summary>
        Public Sub SetDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Description, DbType.String, value, arithOperator, FieldNames.Description & arithOperator & " " & description, FieldNames.Description)
        End Sub

        ''' <summary>
        ''' String filter on the Description column, falling back to String.Empty when unset.
        ''' </summary>
        Public Property Description(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Description, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.Description, DbType.String, value, arithOperator, "Description " & arithOperator & " " & Convert.ToString(value), FieldNames.Description)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetCode on the Type column, with the caller's description text in place
        ''' of the value.
        ''' </summary>
        Public Sub SetType(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Type, DbType.String, value, arithOperator, FieldNames.Type & arithOperator & " " & description, FieldNames.Type)
        End Sub

        ''' <summary>
        ''' String filter on the Type column; the setter's description reads like "Type = value".
        ''' </summary>
        Public Property Type(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Type, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.Type, DbType.String, value, arithOperator, "Type " & arithOperator & " " & Convert.ToString(value), FieldNames.Type)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on Quantity using the caller's description, for example 50 with
        ''' description "fifty" and "&lt;" gives "Quantity&lt; fifty".
        ''' </summary>
        Public Sub SetQuantity(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, FieldNames.Quantity & arithOperator & " " & description, FieldNames.Quantity)
        End Sub

        ''' <summary>
        ''' Falls back to 0 when unset, so a Quantity filter of 0 reads back the same as no filter.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), FieldNames.Quantity)
            End Set
        End Property

        ''' <summary>
        ''' The column key is the bracketed "[Unit Price]", but the parameter name passed last is
        ''' the plain identifier "UnitPrice". The description label is the literal "[ Unit  Price]"
        ''' text.
        ''' </summary>
        Public Sub SetUnitPrice(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator, "[ Unit  Price]" & arithOperator & " " & description, "UnitPrice")
        End Sub

        ''' <summary>
        ''' Decimal filter on the bracketed unit price column, falling back to Decimal.Zero.
        ''' </summary>
        Public Property UnitPrice(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.UnitPrice, Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' Mirrors SetUnitPrice, but builds the description from Convert.ToString of the
                ' decimal value, so it follows the current culture's number format.
                SetFilter(ViewTableName, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator, "[ Unit  Price] " & arithOperator & " " & Convert.ToString(value), "UnitPrice")
            End Set
        End Property

        ''' <summary>
        ''' Tri-state filter that falls back to YesNoAnyState.Any when nothing is stored. The setter
        ''' goes through SetYesNoAnyStateFilter rather than SetFilter, so it passes no DbType of its
        ''' own.
        ''' </summary>
        Public Property GstApplicable(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.GstApplicable, YesNoAnyState.[Any])
            End Get
            Set(ByVal value As YesNoAnyState)
                ' The description shows the enum's integer value, not its name, for example
                ' "GSTApplicable= " followed by that number.
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.GstApplicable, value, arithOperator, FieldNames.GstApplicable & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        ''' <summary>
        ''' SetSupplierId and the SupplierId property are typed as String and stored as
        ''' DbType.String against the "Supplier" column, despite the Id name.
        ''' </summary>
        Public Sub SetSupplierId(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.String, value, arithOperator, FieldNames.SupplierId & arithOperator & " " & description, FieldNames.SupplierId)
        End Sub

        ''' <summary>
        ''' String filter on the "Supplier" column, shared as a key with SupplierIds and
        ''' SetSupplierIds.
        ''' </summary>
        Public Property SupplierId(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierId, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Unlike the other setters in this class, this description puts a space on both
                ' sides of the operator after the column name, for example "Supplier = ABC".
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.String, value, arithOperator, FieldNames.SupplierId & " " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierId)
            End Set
        End Property

        ''' <summary>
        ''' Combo source for the supplier filter. It returns Nothing until mSysArgs is set, and
        ''' every read constructs a new Supplier and fetches its list again, so callers that need it
        ''' repeatedly should keep the result.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Supplier(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Same list-or-scalar unwrapping as PalletIds, on the Supplier column. It returns an empty
        ''' list, not Nothing, when no supplier filter exists.
        ''' </summary>
        Public Property SupplierIds() As List(Of Object)
            Get
                Dim result As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierId)
                If result IsNot Nothing Then
                    Dim ids As New List(Of Object)()
                    If TypeOf result.FieldValue Is System.Collections.IList Then
                        For Each value In DirectCast(result.FieldValue, System.Collections.IList)
                            ids.Add(value)
                        Next
                    Else
                        ids.Add(result.FieldValue)
                    End If
                    Return ids
                End If
                Return New List(Of Object)()
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list with "=" and no description; supplier ids are typed
                ' DbType.String here, matching the single-value setter.
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.String, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"S1", "S2"} give "Supplier = (S1, S2)". An empty codes list leaves the
        ''' description empty, and so does a Nothing list.
        ''' </summary>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim filterDescription As String
            If codes IsNot Nothing Then
                filterDescription = String.Join(", ", codes)
                If Len(filterDescription) > 0 Then
                    filterDescription = "Supplier = (" & filterDescription & ")"
                End If
            Else
                filterDescription = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.String, values, "=", filterDescription, FieldNames.SupplierId)
        End Sub

        ''' <summary>
        ''' The description label is the literal "[ Purchase  Order  Number]" text. The parameter
        ''' name is the plain "PurchaseOrderNumber" rather than the bracketed column key.
        ''' </summary>
        Public Sub SetPurchaseOrderNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PurchaseOrderNumber, DbType.String, value, arithOperator, "[ Purchase  Order  Number]" & arithOperator & " " & description, "PurchaseOrderNumber")
        End Sub

        ''' <summary>
        ''' String filter on "[Purchase Order Number]", falling back to String.Empty.
        ''' </summary>
        Public Property PurchaseOrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PurchaseOrderNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PurchaseOrderNumber, DbType.String, value, arithOperator, "[ Purchase  Order  Number] " & arithOperator & " " & Convert.ToString(value), "PurchaseOrderNumber")
            End Set
        End Property

        ''' <summary>
        ''' Same bracketed-column pattern as SetPurchaseOrderNumber, keyed on "[Invoice Number]"
        ''' with parameter name "InvoiceNumber".
        ''' </summary>
        Public Sub SetInvoiceNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "[ Invoice  Number]" & arithOperator & " " & description, "InvoiceNumber")
        End Sub

        ''' <summary>
        ''' String filter on "[Invoice Number]"; the setter's description has spaces around the
        ''' operator, unlike SetInvoiceNumber.
        ''' </summary>
        Public Property InvoiceNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.InvoiceNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "[ Invoice  Number] " & arithOperator & " " & Convert.ToString(value), "InvoiceNumber")
            End Set
        End Property

        ''' <summary>
        ''' Keyed on "[Inwards Receipt Number]" with the plain parameter name "InwardsReceiptNumber"
        ''' and the caller's description text.
        ''' </summary>
        Public Sub SetInwardsReceiptNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator, "[ Inwards  Receipt  Number]" & arithOperator & " " & description, "InwardsReceiptNumber")
        End Sub

        ''' <summary>
        ''' String filter on the inwards receipt number column, falling back to String.Empty.
        ''' </summary>
        Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.InwardsReceiptNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator, "[ Inwards  Receipt  Number] " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptNumber")
            End Set
        End Property

        ''' <summary>
        ''' Single-date filter on "[Receipted Date]" using the caller's description. It shares its
        ''' column key with the dynamic and range members below, but uses the plain parameter name
        ''' "ReceiptedDate".
        ''' </summary>
        Public Sub SetReceiptedDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, "[ Receipted  Date]" & arithOperator & " " & description, "ReceiptedDate")
        End Sub

        ''' <summary>
        ''' Shadows hides any base member named ReceiptedDate, so the base member is only reached
        ''' through a base-typed reference. The getter falls back to Date.MinValue, not
        ''' Constants.EmptyDateValue as the range properties do.
        ''' </summary>
        Public Shadows Property ReceiptedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString of a Date includes the time portion and follows the current
                ' culture, unlike the range setters, which use ToShortDateString.
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, "[ Receipted  Date] " & arithOperator & " " & Convert.ToString(value), "ReceiptedDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether the receipted date is driven by a dynamic parameter rather than fixed
        ''' values, as stored through ReceiptedDateDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicReceiptedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.ReceiptedDate)
        End Function

        ''' <summary>
        ''' The getter returns String.Empty when no dynamic filter exists, so an empty string means
        ''' "no dynamic date". The setter stores the given type id as a DateTime dynamic filter on
        ''' the same column.
        ''' </summary>
        Public Property ReceiptedDateDynamicParameterTypeID As String
            Get
                Dim dynamicFilter = GetDynamicFilterParameter(ViewTableName, FieldNames.ReceiptedDate)
                If dynamicFilter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicFilter.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, "ReceiptedDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call. Each bound's description uses the current culture's short
        ''' date format, so a 1 to 31 range yields a "&gt;=" text and a "&lt;=" text for the two
        ''' dates.
        ''' </summary>
        Public Sub SetReceiptedDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, FieldNames.ReceiptedDate, fromDate, toDate, "[ Receipted  Date] >= " & fromDate.ToShortDateString(), "[ Receipted  Date] <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Lower bound stored under the name from GetFromParameterName rather than "ReceiptedDate",
        ''' so it can sit on the same column alongside the upper bound.
        ''' </summary>
        Public Shadows Property FromReceiptedDate As Date
            Get
                ' Falls back to Constants.EmptyDateValue when no lower bound is stored; compare
                ' against that constant, not Date.MinValue, to detect an unset bound.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate, GetFromParameterName(FieldNames.ReceiptedDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Fixes the operator to ">=", so the bound is inclusive, and the description shows
                ' only the short date.
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, ">=", "[ Receipted  Date] >= " & value.ToShortDateString(), GetFromParameterName(FieldNames.ReceiptedDate))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound keyed by GetToParameterName on the same column, with the fixed inclusive
        ''' operator "&lt;=" and the same EmptyDateValue fallback as FromReceiptedDate.
        ''' </summary>
        Public Shadows Property ToReceiptedDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate, GetToParameterName(FieldNames.ReceiptedDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, "<=", "[ Receipted  Date] <= " & value.ToShortDateString(), GetToParameterName(FieldNames.ReceiptedDate))
            End Set
        End Property

        ''' <summary>
        ''' Column names for vw_PurchaseOrderPivotReport. Names containing spaces are stored already
        ''' bracketed, and SupplierId maps to the "Supplier" column.
        ''' </summary>
        Public Class FieldNames
            Public Const Code As String = "Code"
            Public Const Description As String = "Description"
            Public Const Type As String = "Type"
            Public Const Quantity As String = "Quantity"
            Public Const UnitPrice As String = "[Unit Price]"
            Public Const GstApplicable As String = "GSTApplicable"
            Public Const SupplierId As String = "Supplier"
            Public Const PurchaseOrderNumber As String = "[Purchase Order Number]"
            Public Const InvoiceNumber As String = "[Invoice Number]"
            Public Const InwardsReceiptNumber As String = "[Inwards Receipt Number]"
            Public Const ReceiptedDate As String = "[Receipted Date]"
        End Class
    End Class

    Partial Public Class ProductPackagingChargesScheduleCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' View name used as the first half of every filter key in the packaging charges schedule
        ''' criteria.
        ''' </summary>
        Public Const ViewTableName As String = "vw_ProductPackagingChargesSchedule"

        Sub New()
        End Sub

        ''' <summary>
        ''' Base construction runs first, then LoadFromBaseArgs copies the passed arguments in, the
        ''' same as the purchase order criteria constructor.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.New()
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Caller-described product filter. For example, id 5, description "Apple Tray" and the
        ''' default operator record "Product= Apple Tray".
        ''' </summary>
        Public Sub SetProductId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, FieldNames.ProductId)
        End Sub

        ''' <summary>
        ''' The attributes tie this property to the product column and name a "MultiSelectProducts"
        ''' UI hint, so the same column is also read and written as a list through ProductIds and
        ''' SetProductIds.
        ''' </summary>
        <DisplayName("Product")>
        <RadPropertyKey(ViewTableName, FieldNames.ProductId)>
        <UIHint("MultiSelectProducts")>
        <RadListFilter(True, 0)>
        Public Overloads Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductId)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set; otherwise each read builds a new Product object
        ''' and fetches a fresh combo list.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Product(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Same unwrapping as PalletIds: a stored list is copied, a stored scalar becomes a
        ''' one-item list, and no filter gives an empty list.
        ''' </summary>
        Public Property ProductIds() As List(Of Object)
            Get
                Dim result As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.ProductId)
                If result IsNot Nothing Then
                    Dim ids As New List(Of Object)()
                    If TypeOf result.FieldValue Is System.Collections.IList Then
                        For Each value In DirectCast(result.FieldValue, System.Collections.IList)
                            ids.Add(value)
                        Next
                    Else
                        ids.Add(result.FieldValue)
                    End If
                    Return ids
                End If
                Return New List(Of Object)()
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores product ids as DbType.Int32 with "=" and no description; use
                ' SetProductIds when a readable description is wanted.
                SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"AP", "PE"} give "Product = (AP, PE)". Empty or Nothing codes leave the
        ''' description empty, while the ids are still stored.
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
            SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, values, "=", description, FieldNames.ProductId)
        End Sub

        ''' <summary>
        ''' The description label is "Product Code" with no space before the operator, for example
        ''' "Product Code= X".
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
        End Sub

        ''' <summary>
        ''' String filter on the product code column, falling back to String.Empty.
        ''' </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductCode)
            End Set
        End Property

        ''' <summary>
        ''' Caller-described filter on the product description column.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
        End Sub

        ''' <summary>
        ''' String filter on the product description column, falling back to String.Empty; the
        ''' description is built from the raw value.
        ''' </summary>
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductDescription)
            End Set
        End Property

        ''' <summary>
        ''' Caller-described variety filter, shaped like SetProductId.
        ''' </summary>
        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, FieldNames.VarietyId)
        End Sub

        ''' <summary>
        ''' Integer variety filter falling back to 0, and sharing its key with VarietyIds and
        ''' SetVarietyIds.
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyId)
            End Set
        End Property

        ''' <summary>
        ''' Combo source for varieties. It returns Nothing without mSysArgs and fetches anew on
        ''' every read.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Variety(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Same list-or-scalar unwrapping as ProductIds, on the variety column.
        ''' </summary>
        Public Property VarietyIds() As List(Of Object)
            Get
                Dim result As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.VarietyId)
                If result IsNot Nothing Then
                    Dim ids As New List(Of Object)()
                    If TypeOf result.FieldValue Is System.Collections.IList Then
                        For Each value In DirectCast(result.FieldValue, System.Collections.IList)
                            ids.Add(value)
                        Next
                    Else
                        ids.Add(result.FieldValue)
                    End If
                    Return ids
                End If
                Return New List(Of Object)()
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"GS"} give "Variety = (GS)"; empty or Nothing codes give an empty description.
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
            SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, values, "=", description, FieldNames.VarietyId)
        End Sub

        ''' <summary>
        ''' Caller-described filter on the variety code column.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, FieldNames.VarietyCode)
        End Sub

        ''' <summary>
        ''' String filter on the variety code column, falling back to String.Empty.
        ''' </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyCode)
            End Set
        End Property

        ''' <summary>
        ''' Caller-described filter on the variety description column.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, FieldNames.VarietyDescription)
        End Sub

        ''' <summary>
        ''' String filter on the variety description column, falling back to String.Empty.
        ''' </summary>
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyDescription)
            End Set
        End Property

        ''' <summary>
        ''' Caller-described grade filter, following the same shape as SetVarietyId.
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.GradeId, DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, FieldNames.GradeId)
        End Sub

        ''' <summary>
        ''' Integer grade filter falling back to 0. Grade has no list property or SetGradeIds here,
        ''' so it is only set as a single value.
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.GradeId, DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeId)
            End Set
        End Property

        ''' <summary>
        ''' Combo source for grades. It returns Nothing until mSysArgs is set, otherwise a freshly
        ''' fetched Grade list on every read.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Grade(mSysArgs).FetchListForComboControl()
            End Get
        End Property
    End Class

End Class
