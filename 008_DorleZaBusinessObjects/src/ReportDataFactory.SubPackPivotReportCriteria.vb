' Builds the filter criteria for the sub-pack pivot report. A nested argument class derived from
' FilterArguments exposes typed properties and setter methods for the pallet, pack, product,
' sub-product and date columns of the vw_SubPackReport view. Each member forwards to inherited
' helpers such as SetFilter, GetFilterValue, GetFilterParameter, SetDateRange and
' SetDynamicFilter, passing the view name, the column name and a DbType, and in most setters also
' a readable description. A column's single-value and list members read and write through the same
' view and column name, while the from/to date members use parameter names derived from the
' column. The *_DataSource lookup tables return Nothing until mSysArgs has been set.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Odbc
Imports System.Linq
Imports Torvovia.CoolstoreMap
Imports WinSCP

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class SubPackPivotReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Names the view that every filter in this class targets. The RadPropertyKey attribute on
        ''' PalletId repeats the same text as a literal, so renaming the view means changing both
        ''' places.
        ''' </summary>
        Public Const ViewTableName As String = "vw_SubPackReport"

        ''' <summary>
        ''' Builds a criteria object that starts from an existing set of FilterArguments. The
        ''' parameterless base constructor runs first, so LoadFromBaseArgs works on an initialised
        ''' object before the filters below are layered on.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.New()
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Sets a single PalletId filter with a description supplied by the caller. The label is
        ''' built as "Pallet" &amp; operator &amp; " " &amp; description, so operator "&gt;" with
        ''' description "Bay 4" gives "Pallet&gt; Bay 4".
        ''' </summary>
        Public Sub SetPalletId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletId", DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, "PalletId")
        End Sub
        ''' <summary>
        ''' DisplayName supplies the label shown for this property, and RadPropertyKey ties it to
        ''' the PalletId column of the view.
        ''' </summary>
        <System.ComponentModel.DisplayName("Pallet")>
        <RadPropertyKey("vw_SubPackReport", "PalletId")>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads the stored PalletId filter value and falls back to 0 when none is set. The
                ' arithOperator index argument plays no part in reading, and the same holds for
                ' every operator-indexed getter in this class.
                Return GetFilterValue(Of Integer)(ViewTableName, "PalletId", 0)
            End Get
            Set(value As Integer)
                ' The property setter builds its description from the value itself. For example,
                ' value 12 with operator "<=" gives "Pallet <= 12", stored under the parameter
                ' name PalletId.
                SetFilter(ViewTableName, "PalletId", DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & Convert.ToString(value), "PalletId")
            End Set
        End Property
        ''' <summary>
        ''' Presents the PalletId filter as a list, whether it was stored as one value or as a list.
        ''' </summary>
        Public Property PalletIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, "PalletId")
                ' When no filter exists yet, the getter returns an empty list rather than Nothing,
                ' so callers can count or iterate the result directly.
                If param Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' A stored list is copied element by element into a new List(Of Object), so adding
                ' to or removing from the returned list leaves the stored value untouched. A
                ' single value is wrapped instead: after PalletId = 5, this getter returns the
                ' one-item list {5}.
                If TypeOf (param.FieldValue) Is IList Then
                    For Each paramValue In DirectCast(param.FieldValue, IList)
                        result.Add(paramValue)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' The list setter passes only the view, column, type, list and "=" to SetFilter,
                ' with no description or parameter name. SetPalletIds is the variant that also
                ' supplies a description.
                SetFilter(ViewTableName, "PalletId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Sets a multi-value PalletId filter. The values list holds the ids to match, while codes
        ''' only feed the description, so the two lists are never compared for length or order.
        ''' </summary>
        Public Sub SetPalletIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                ' Codes {"P1", "P2"} join to "P1, P2" and become "Pallet = (P1, P2)". An empty
                ' codes list joins to an empty string, and the length test then leaves the
                ' description empty instead of producing "Pallet = ()".
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Pallet = (" + desc + ")"
            Else
                ' With codes set to Nothing, the description is empty, but the values are still
                ' passed on to SetFilter.
                desc = String.Empty
            End If
            SetFilter(ViewTableName, "PalletId", DbType.Int32, values, "=", desc, "PalletId")
        End Sub

        ''' <summary>
        ''' String counterpart for the pallet number column. The value is passed as DbType.String,
        ''' and the label follows the same pattern as SetPalletId.
        ''' </summary>
        Public Sub SetPalletNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                ' An unset string filter reads back as String.Empty rather than Nothing, so
                ' callers cannot tell an unset filter from one that was set to an empty string.
                Return GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property

        Public Sub SetPalletStatusId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The column key is spelled "PalletStatusID" here and in every other pallet status
            ' member. Because each member passes it as text, the spelling must stay identical
            ' across all of them.
            SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, arithOperator, "Pallet Status" & arithOperator & " " & description, "PalletStatusID")
        End Sub
        Public Property PalletStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PalletStatusID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, arithOperator, "Pallet Status " & arithOperator & " " & Convert.ToString(value), "PalletStatusID")
            End Set
        End Property
        Public ReadOnly Property PalletStatus_DataSource As DataTable
            Get
                ' Returns Nothing when mSysArgs is missing. Otherwise a PalletStatus object built
                ' from mSysArgs supplies the table through FetchListForComboControl, whereas the
                ' facility and product sources call GetDataTableGroupedByFieldName on this view.
                If mSysArgs Is Nothing Then Return Nothing
                Return New PalletStatus(mSysArgs).FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' Uses the same single-or-list conversion as PalletIds, applied to the PalletStatusID
        ''' filter, and also returns an empty list when nothing is stored.
        ''' </summary>
        Public Property PalletStatusIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, "PalletStatusID")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each paramValue In DirectCast(param.FieldValue, IList)
                        result.Add(paramValue)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Multi-value pallet status filter. As in SetPalletIds, values drive the filter and codes
        ''' only shape the description.
        ''' </summary>
        Public Sub SetPalletStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                ' Codes {"Open", "Held"} produce "Pallet Status = (Open, Held)". An empty join
                ' leaves the description empty.
                If Len(desc) > 0 Then desc = "Pallet Status = (" + desc + ")"
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, values, "=", desc, "PalletStatusID")
        End Sub

        ''' <summary>
        ''' Filters on the pallet status text column rather than its id. The caller-given operator
        ''' and value pass straight through to SetFilter with DbType.String.
        ''' </summary>
        Public Sub SetPalletStatusDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletStatusDescription", DbType.String, value, arithOperator, "Pallet Status Description" & arithOperator & " " & description, "PalletStatusDescription")
        End Sub
        Public Property PalletStatusDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PalletStatusDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PalletStatusDescription", DbType.String, value, arithOperator, "Pallet Status Description " & arithOperator & " " & Convert.ToString(value), "PalletStatusDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single-value facility filter keyed on PalletFacilityId, with 0 as the value read back
        ''' when unset.
        ''' </summary>
        Public Sub SetPalletFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletFacilityId", DbType.Int32, value, arithOperator, "Pallet Facility" & arithOperator & " " & description, "PalletFacilityId")
        End Sub
        Public Property PalletFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PalletFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PalletFacilityId", DbType.Int32, value, arithOperator, "Pallet Facility " & arithOperator & " " & Convert.ToString(value), "PalletFacilityId")
            End Set
        End Property
        Public ReadOnly Property PalletFacility_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                ' Asks GetDataTableGroupedByFieldName for the PalletFacilityId column of this
                ' view, passing "Pallet Facility" as the label. The mSysArgs check above returns
                ' Nothing first when it is missing.
                Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PalletFacilityId", "Pallet Facility")
            End Get
        End Property
        ''' <summary>
        ''' List view of the PalletFacilityId filter, converted the same way as PalletIds.
        ''' </summary>
        Public Property PalletFacilityIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, "PalletFacilityId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each paramValue In DirectCast(param.FieldValue, IList)
                        result.Add(paramValue)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PalletFacilityId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Pallet Facility = (...)" from the codes. Passing Nothing or codes that join to
        ''' an empty string leaves the description empty.
        ''' </summary>
        Public Sub SetPalletFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Pallet Facility = (" + desc + ")"
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, "PalletFacilityId", DbType.Int32, values, "=", desc, "PalletFacilityId")
        End Sub

        ''' <summary>
        ''' Facility code and description filters are string columns. Their values go to SetFilter
        ''' unchanged, with whatever operator the caller gives.
        ''' </summary>
        Public Sub SetPalletFacilityCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletFacilityCode", DbType.String, value, arithOperator, "Pallet Facility Code" & arithOperator & " " & description, "PalletFacilityCode")
        End Sub
        Public Property PalletFacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PalletFacilityCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PalletFacilityCode", DbType.String, value, arithOperator, "Pallet Facility Code " & arithOperator & " " & Convert.ToString(value), "PalletFacilityCode")
            End Set
        End Property

        Public Sub SetPalletFacilityDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletFacilityDescription", DbType.String, value, arithOperator, "Pallet Facility Description" & arithOperator & " " & description, "PalletFacilityDescription")
        End Sub
        Public Property PalletFacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PalletFacilityDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PalletFacilityDescription", DbType.String, value, arithOperator, "Pallet Facility Description " & arithOperator & " " & Convert.ToString(value), "PalletFacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' Quantity filter on an Int32 column. The label comes out as "Pack Quantity" &amp;
        ''' operator &amp; " " &amp; description.
        ''' </summary>
        Public Sub SetPackQuantity(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, arithOperator, "Pack Quantity" & arithOperator & " " & description, "PackQuantity")
        End Sub
        Public Property PackQuantity(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads 0 when unset, so through this getter a stored filter of 0 and no filter at
                ' all look the same.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackQuantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, arithOperator, "Pack Quantity " & arithOperator & " " & Convert.ToString(value), "PackQuantity")
            End Set
        End Property

        ''' <summary>
        ''' Pack number is a string column, so an unset read returns String.Empty.
        ''' </summary>
        Public Sub SetPackNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, "Pack Number" & arithOperator & " " & description, "PackNumber")
        End Sub
        Public Property PackNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, "Pack Number " & arithOperator & " " & Convert.ToString(value), "PackNumber")
            End Set
        End Property

        ''' <summary>
        ''' Single-date filter stored under the plain name PackedOnDate. The range members below
        ''' address the same column under from/to parameter names.
        ''' </summary>
        Public Sub SetPackedOnDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date" & arithOperator & " " & description, "PackedOnDate")
        End Sub
        Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
            Get
                ' An unset value reads as Date.MinValue, whereas the from/to getters fall back to
                ' Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' Convert.ToString writes the full date and time into the description, unlike the
                ' range members, which use ToShortDateString.
                SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date " & arithOperator & " " & Convert.ToString(value), "PackedOnDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether HasDynamicParameter finds a dynamic parameter for the PackedOnDate
        ''' column.
        ''' </summary>
        Public Function HasDynamicPackedOnDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "PackedOnDate")
        End Function
        Public Property PackedOnDateDynamicParameterTypeID As String
            Get
                ' Reads the type id of the dynamic parameter, or String.Empty when none exists. An
                ' empty result therefore means there is no dynamic filter.
                Dim param = GetDynamicFilterParameter(ViewTableName, "PackedOnDate")
                If param Is Nothing Then Return String.Empty
                Return param.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Writing stores the given type id through SetDynamicFilter as a DateTime
                ' parameter named PackedOnDate.
                SetDynamicFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "PackedOnDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call through SetDateRange. The descriptions are "Packed On Date
        ''' &gt;= " and "Packed On Date &lt;= ", each followed by the date in the current culture's
        ''' short date form.
        ''' </summary>
        Public Sub SetPackedOnDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "PackedOnDate", fromDate, toDate, "Packed On Date" & " >= " & fromDate.ToShortDateString, "Packed On Date" & " <= " & toDate.ToShortDateString)
        End Sub
        Public Property FromPackedOnDate() As Date
            Get
                ' The lower bound is read under the name GetFromParameterName returns for
                ' PackedOnDate, rather than the plain name used by the single-date property.
                Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", GetFromParameterName("PackedOnDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Writing the lower bound alone stores it with ">=" under that same from name, so
                ' the getter above reads it back.
                SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, ">=", "Packed On Date" & " >= " & value.ToShortDateString, GetFromParameterName("PackedOnDate"))
            End Set
        End Property
        Public Property ToPackedOnDate() As Date
            Get
                ' The upper bound is read under the name from GetToParameterName, defaulting to
                ' EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", GetToParameterName("PackedOnDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stored with "<=" under the to name, with a short-date description that matches
                ' the one SetPackedOnDateDateRange builds.
                SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "<=", "Packed On Date" & " <= " & value.ToShortDateString, GetToParameterName("PackedOnDate"))
            End Set
        End Property

        ''' <summary>
        ''' The harvest date members follow the same single, dynamic and from/to pattern as
        ''' PackedOnDate, keyed on the HarvestDate column.
        ''' </summary>
        Public Sub SetHarvestDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & " " & description, "HarvestDate")
        End Sub
        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date " & arithOperator & " " & Convert.ToString(value), "HarvestDate")
            End Set
        End Property
        Public Function HasDynamicHarvestDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "HarvestDate")
        End Function
        Public Property HarvestDateDynamicParameterTypeID As String
            Get
                Dim param = GetDynamicFilterParameter(ViewTableName, "HarvestDate")
                If param Is Nothing Then Return String.Empty
                ' Returns the dynamic type id for HarvestDate, or String.Empty when no dynamic
                ' parameter is present.
                Return param.DynamicParameterTypeID
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
            End Set
        End Property
        Public Sub SetHarvestDateDateRange(fromDate As Date, toDate As Date)
            ' A range set here yields two descriptions, "Harvest Date >= " and "Harvest Date <= ",
            ' each followed by the short form of its date.
            SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate, "Harvest Date" & " >= " & fromDate.ToShortDateString, "Harvest Date" & " <= " & toDate.ToShortDateString)
        End Sub
        Public Property FromHarvestDate() As Date
            Get
                ' The lower harvest bound reads from its own from-parameter name and falls back to
                ' EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", GetFromParameterName("HarvestDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, ">=", "Harvest Date" & " >= " & value.ToShortDateString, GetFromParameterName("HarvestDate"))
            End Set
        End Property
        Public Property ToHarvestDate() As Date
            Get
                ' The upper harvest bound reads from the to-parameter name with the same fallback.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", GetToParameterName("HarvestDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "<=", "Harvest Date" & " <= " & value.ToShortDateString, GetToParameterName("HarvestDate"))
            End Set
        End Property

        ''' <summary>
        ''' Pack status members all use the spelling "PackStatusID" as their column key, so they
        ''' match one another as text.
        ''' </summary>
        Public Sub SetPackStatusId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status" & arithOperator & " " & description, "PackStatusID")
        End Sub
        Public Property PackStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackStatusID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status " & arithOperator & " " & Convert.ToString(value), "PackStatusID")
            End Set
        End Property
        ''' <summary>
        ''' List view of the PackStatusID filter. A missing filter gives an empty list, and a single
        ''' stored value gives a one-item list.
        ''' </summary>
        Public Property PackStatusIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, "PackStatusID")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each paramValue In DirectCast(param.FieldValue, IList)
                        result.Add(paramValue)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"Packed", "Held"} become "Pack Status = (Packed, Held)". Values and codes are
        ''' passed independently.
        ''' </summary>
        Public Sub SetPackStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Pack Status = (" + desc + ")"
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, "PackStatusID", DbType.Int32, values, "=", desc, "PackStatusID")
        End Sub

        ''' <summary>
        ''' String filter on the pack status text. Unset reads return String.Empty.
        ''' </summary>
        Public Sub SetPackStatusDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackStatusDescription", DbType.String, value, arithOperator, "Pack Status Description" & arithOperator & " " & description, "PackStatusDescription")
        End Sub
        Public Property PackStatusDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackStatusDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackStatusDescription", DbType.String, value, arithOperator, "Pack Status Description " & arithOperator & " " & Convert.ToString(value), "PackStatusDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single product filter on the PackProductId column, defaulting to 0 when read unset.
        ''' </summary>
        Public Sub SetPackProductId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductId", DbType.Int32, value, arithOperator, "Pack Product" & arithOperator & " " & description, "PackProductId")
        End Sub
        Public Property PackProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackProductId", DbType.Int32, value, arithOperator, "Pack Product " & arithOperator & " " & Convert.ToString(value), "PackProductId")
            End Set
        End Property
        Public ReadOnly Property PackProduct_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                ' The product lookup comes from GetDataTableGroupedByFieldName over PackProductId,
                ' with the label "Pack Product".
                Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackProductId", "Pack Product")
            End Get
        End Property
        ''' <summary>
        ''' List view of the PackProductId filter, copied into a new list so callers cannot change
        ''' the stored value through it.
        ''' </summary>
        Public Property PackProductIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, "PackProductId")
                If param Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each paramValue In DirectCast(param.FieldValue, IList)
                        result.Add(paramValue)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackProductId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Multi-value product filter, producing descriptions such as "Pack Product = (A, B)" from
        ''' the codes.
        ''' </summary>
        Public Sub SetPackProductIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Pack Product = (" + desc + ")"
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, "PackProductId", DbType.Int32, values, "=", desc, "PackProductId")
        End Sub

        ''' <summary>
        ''' Product code and description are string filters on the view, passed through with
        ''' DbType.String.
        ''' </summary>
        Public Sub SetPackProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductCode", DbType.String, value, arithOperator, "Pack Product Code" & arithOperator & " " & description, "PackProductCode")
        End Sub
        Public Property PackProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackProductCode", DbType.String, value, arithOperator, "Pack Product Code " & arithOperator & " " & Convert.ToString(value), "PackProductCode")
            End Set
        End Property

        Public Sub SetPackProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductDescription", DbType.String, value, arithOperator, "Pack Product Description" & arithOperator & " " & description, "PackProductDescription")
        End Sub
        Public Property PackProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackProductDescription", DbType.String, value, arithOperator, "Pack Product Description " & arithOperator & " " & Convert.ToString(value), "PackProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' Sub product members key on SubProductId and use the same Int32 single-value pattern as
        ''' PackProductId.
        ''' </summary>
        Public Sub SetSubProductId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SubProductId", DbType.Int32, value, arithOperator, "Sub Product" & arithOperator & " " & description, "SubProductId")
        End Sub
        Public Property SubProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SubProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "SubProductId", DbType.Int32, value, arithOperator, "Sub Product " & arithOperator & " " & Convert.ToString(value), "SubProductId")
            End Set
        End Property
        Public ReadOnly Property SubProduct_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                ' Lookup for sub products, grouped on SubProductId with the label "Sub Product".
                ' It is Nothing while mSysArgs is unset.
                Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "SubProductId", "Sub Product")
            End Get
        End Property

    End Class

End Class
