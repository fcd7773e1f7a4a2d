' Builds report filter criteria as typed properties over generic filter entries held by
' FilterArguments. The first class works against vw_SupplierPoolIntakeReport and the second
' against vw_PalletTreatments. Each entry is keyed by that view name plus a field name. Every
' setter sends SetFilter the value, its DbType, an operator, a readable text and a parameter name,
' and the getters read the value back by the same key. Id fields also have list forms for
' multi-value filters. ReceiptedDate adds a from/to range and a dynamic parameter type. The pallet
' class can also be started from an existing FilterArguments.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports Torvovia.CoolstoreMap
Imports DorleZa.BusinessObjects.Models

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class SupplierPoolIntakeReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every member of this class builds its filter key from this view name, so changing it
        ''' moves every stored filter of the class to a new key at once.
        ''' </summary>
        Public Const ViewTableName As String = "vw_SupplierPoolIntakeReport"

        ''' <summary>
        ''' Supplier_DataSource below carries the identical key and display name, so keep the two
        ''' attributes in step if the view or field changes.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.SupplierId)> _
        <Description("Supplier")> _
        <DisplayName("Supplier")> _
        Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and reads by view and field alone, so a filter
                ' set with ">" reads back the same value as one set with "=".
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SupplierId)
            End Get
            Set(ByVal value As Integer)
                ' The operator goes both into the filter and into the display text. For example,
                ' SupplierId(">") = 12 produces the text "Supplier > 12", and the field name is
                ' also passed as the parameter name.
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierId)
            End Set
        End Property

        <RadPropertyKey(ViewTableName, FieldNames.SupplierId)> _
        <DisplayName("Supplier")> _
        ReadOnly Property Supplier_DataSource As DataTable
            Get
                ' Without system arguments no Supplier object can be built, so the lookup gives
                ' Nothing instead of a table, and callers binding it must allow for that.
                If mSysArgs Is Nothing Then Return Nothing
                ' A new Supplier is created and its combo list fetched on every read of this
                ' property, with no caching here, so repeated reads repeat the fetch.
                Return New Supplier(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List form of the supplier filter, using the same view and field key as SupplierId, so a
        ''' scalar set through SupplierId reads back here as a one-item list.
        ''' </summary>
        Property SupplierIds() As List(Of Object)
            Get
                Dim lFilter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierId)
                ' When no filter is stored for the key, the getter returns a new empty list rather
                ' than Nothing, so callers can enumerate the result without a null check.
                If lFilter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lReturnValue As New List(Of Object)
                    ' A multi-value filter holds its values as an IList; anything else, including
                    ' a string, is treated as a single value.
                    If TypeOf (lFilter.FieldValue) Is IList Then
                        ' Items are copied into a fresh list, so adding to or removing from the
                        ' returned list leaves the stored filter unchanged.
                        For Each lValue As Object In CType(lFilter.FieldValue, IList)
                            lReturnValue.Add(lValue)
                        Next
                    Else
                        ' A scalar such as 12 from SupplierId = 12 comes back as the list {12},
                        ' and a stored value of Nothing comes back as a list holding one Nothing.
                        lReturnValue.Add(lFilter.FieldValue)
                    End If
                    Return lReturnValue
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' This setter passes only the values and "=", with no display text or parameter
                ' name; SetSupplierIds is the variant that also supplies readable text.
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' The ids in values are what go into the filter; codes serve only to build the readable
        ''' text, so the two lists are expected to describe the same suppliers.
        ''' </summary>
        Public Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim lFilterText As String
            If codes IsNot Nothing Then
                ' Codes are joined with comma-space, so codes "A" and "B" give "A, B", which the
                ' next step wraps into "Supplier = (A, B)".
                lFilterText = String.Join(", ", codes)
                ' An empty codes list joins to an empty string and is left unwrapped, giving the
                ' same empty text as a codes list of Nothing.
                If Len(lFilterText) > 0 Then
                    lFilterText = "Supplier = (" & lFilterText & ")"
                End If
            Else
                lFilterText = String.Empty
            End If
            ' Unlike the SupplierIds setter, this call passes the text and uses the field name as
            ' the parameter name.
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, values, "=", lFilterText, FieldNames.SupplierId)
        End Sub

        Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description, typically a readable name rather than the id, is placed in
            ' the text while value is what filters.
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, FieldNames.ProduceId)
        End Sub

        <RadPropertyKey(ViewTableName, FieldNames.ProduceId)> _
        <Description("Produce")> _
        <DisplayName("Produce")> _
        Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' As with the supplier getter, arithOperator plays no part in the read.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.ProduceId)
            End Get
            Set(ByVal value As Integer)
                ' For example, ProduceId("<>") = 7 sets the filter with "<>" and the text "Produce
                ' <> 7".
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceId)
            End Set
        End Property

        <RadPropertyKey(ViewTableName, FieldNames.ProduceId)> _
        <DisplayName("Produce")> _
        ReadOnly Property Produce_DataSource As DataTable
            Get
                ' This mirrors the supplier lookup: it gives Nothing without system arguments and
                ' otherwise runs a fresh Produce fetch on every read.
                If mSysArgs Is Nothing Then Return Nothing
                Return New Produce(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List form of the produce filter on the ProduceId key. It returns an empty list when none
        ''' is stored, a copy of the items when the value is an IList, and otherwise the single
        ''' value wrapped in a list.
        ''' </summary>
        Property ProduceIds() As List(Of Object)
            Get
                Dim lFilter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.ProduceId)
                If lFilter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lReturnValue As New List(Of Object)
                    If TypeOf (lFilter.FieldValue) Is IList Then
                        For Each lValue As Object In CType(lFilter.FieldValue, IList)
                            lReturnValue.Add(lValue)
                        Next
                    Else
                        lReturnValue.Add(lFilter.FieldValue)
                    End If
                    Return lReturnValue
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Values go in with "=" only, so no readable text is passed from here.
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Produce = (…)" text from codes; empty or Nothing codes give empty text, while
        ''' the ids still set the filter.
        ''' </summary>
        Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim lFilterText As String
            If codes IsNot Nothing Then
                lFilterText = String.Join(", ", codes)
                If Len(lFilterText) > 0 Then
                    lFilterText = "Produce = (" & lFilterText & ")"
                End If
            Else
                lFilterText = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, values, "=", lFilterText, FieldNames.ProduceId)
        End Sub

        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' A string filter: value is the compared text, and description only feeds the readable
            ' text.
            SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, FieldNames.SupplierDescription)
        End Sub

        Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Read back as a String by view and field; the operator is again unused on read.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierDescription)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString of a Nothing string gives Nothing, and & treats that as empty,
                ' so a Nothing value leaves the text ending in the operator and a space.
                SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierDescription)
            End Set
        End Property

        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Same shape as the description filter: value filters, and description is display
            ' only.
            SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
        End Sub

        Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the stored code by view and field; arithOperator is not consulted.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierCode)
            End Get
            Set(ByVal value As String)
                ' For example, SupplierCode("LIKE") = "AB%" yields the text "Supplier Code LIKE
                ' AB%" and passes "LIKE" as the operator unchanged.
                SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierCode)
            End Set
        End Property

        Public Sub SetExternalLoadNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Load numbers are passed as DbType.String, so the value is not parsed or converted to
            ' a number here.
            SetFilter(ViewTableName, FieldNames.ExternalLoadNumber, DbType.String, value, arithOperator, "External Load Number" & arithOperator & " " & description, FieldNames.ExternalLoadNumber)
        End Sub

        Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The stored value is returned as a String by view and field.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ExternalLoadNumber)
            End Get
            Set(ByVal value As String)
                ' The readable text is built from the raw value, with the operator between the
                ' label and the value.
                SetFilter(ViewTableName, FieldNames.ExternalLoadNumber, DbType.String, value, arithOperator, "External Load Number " & arithOperator & " " & Convert.ToString(value), FieldNames.ExternalLoadNumber)
            End Set
        End Property

        Public Sub SetReceiptedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' A single-date comparison stored under the plain ReceiptedDate parameter name,
            ' separate from the names used by the from and to bounds.
            SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, "Receipted Date" & arithOperator & " " & description, FieldNames.ReceiptedDate)
        End Sub

        Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' This reads the single-date entry by view and field, not either range bound.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date uses the current culture and keeps the time part,
                ' whereas the range members below write only the short date into their text.
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, "Receipted Date " & arithOperator & " " & Convert.ToString(value), FieldNames.ReceiptedDate)
            End Set
        End Property

        Public Function HasDynamicReceiptedDate() As Boolean
            ' Reports whether a dynamic parameter is held for ReceiptedDate, as opposed to a fixed
            ' date set by the members around it.
            Return HasDynamicParameter(ViewTableName, FieldNames.ReceiptedDate)
        End Function

        ''' <summary>
        ''' Holds the dynamic parameter type for ReceiptedDate as a string ID; the setter stores it
        ''' through SetDynamicFilter typed as DbType.DateTime.
        ''' </summary>
        Public Property ReceiptedDateDynamicParameterTypeID() As String
            Get
                Dim lFilter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.ReceiptedDate)
                If lFilter Is Nothing Then
                    ' An empty string, not Nothing, is returned when no dynamic filter exists, so
                    ' callers can test against String.Empty.
                    Return String.Empty
                Else
                    Return lFilter.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, FieldNames.ReceiptedDate)
            End Set
        End Property

        Public Sub SetReceiptedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both bounds in one call. Each text uses ToShortDateString, so for 1 and 31 of a
            ' month the texts read "Receipted Date >= " and "Receipted Date <= " followed by each
            ' date in the current culture's short form.
            SetDateRange(ViewTableName, FieldNames.ReceiptedDate, fromDate, toDate, "Receipted Date >= " & fromDate.ToShortDateString, "Receipted Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromReceiptedDate() As Date
            Get
                ' The from bound is read by its own parameter name from GetFromParameterName, and
                ' Constants.EmptyDateValue is passed to GetFilterValue as well, which the
                ' single-value getters here do not do.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate, GetFromParameterName(FieldNames.ReceiptedDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Stored with ">=" under the from parameter name, which keeps it apart from the to
                ' bound and from the plain ReceiptedDate filter, although all three share the view
                ' and field.
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, ">=", "Receipted Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.ReceiptedDate))
            End Set
        End Property
        Public Property ToReceiptedDate() As Date
            Get
                ' The to bound is read by the parameter name from GetToParameterName, with the
                ' same Constants.EmptyDateValue argument as the from bound.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.ReceiptedDate, GetToParameterName(FieldNames.ReceiptedDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Stored with "<=", so together with the from bound the range is inclusive at both
                ' ends, as the texts show.
                SetFilter(ViewTableName, FieldNames.ReceiptedDate, DbType.DateTime, value, "<=", "Receipted Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.ReceiptedDate))
            End Set
        End Property

        Public Sub SetGradeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' A string filter on grade; value filters and description is display only.
            SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, FieldNames.GradeDescription)
        End Sub

        Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the stored grade text by view and field; the operator is not consulted.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.GradeDescription)
            End Get
            Set(ByVal value As String)
                ' The readable text is built from the raw value, with the operator placed between
                ' the label and the value.
                SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeDescription)
            End Set
        End Property

        Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' A string filter on handling unit, in the same value and description split as the
            ' other string setters.
            SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, FieldNames.HandlingUnitDescription)
        End Sub

        Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the stored handling unit text by view and field, ignoring the operator.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.HandlingUnitDescription)
            End Get
            Set(ByVal value As String)
                ' The readable text uses the raw value as given.
                SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), FieldNames.HandlingUnitDescription)
            End Set
        End Property

        Public Sub SetProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Size codes are sent as DbType.String with the caller's operator.
            SetFilter(ViewTableName, FieldNames.ProductSizeCode, DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, FieldNames.ProductSizeCode)
        End Sub

        Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the stored size code by view and field.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductSizeCode)
            End Get
            Set(ByVal value As String)
                ' The label, the operator and the raw value make up the readable text.
                SetFilter(ViewTableName, FieldNames.ProductSizeCode, DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductSizeCode)
            End Set
        End Property

        Public Sub SetUnits(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Units is numeric (DbType.Int32), so range operators apply. For example, SetUnits(10,
            ' "10", ">=") filters on at least 10.
            SetFilter(ViewTableName, FieldNames.Units, DbType.Int32, value, arithOperator, "Units" & arithOperator & " " & description, FieldNames.Units)
        End Sub

        Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the stored units value as an Integer, whichever operator set it.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.Units)
            End Get
            Set(ByVal value As Integer)
                ' For example, Units(">") = 5 stores ">" and the text "Units > 5".
                SetFilter(ViewTableName, FieldNames.Units, DbType.Int32, value, arithOperator, "Units " & arithOperator & " " & Convert.ToString(value), FieldNames.Units)
            End Set
        End Property

        Public Sub SetEntityName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' A string filter on entity name, in the same value and description split as the other
            ' string setters.
            SetFilter(ViewTableName, FieldNames.EntityName, DbType.String, value, arithOperator, "Entity Name" & arithOperator & " " & description, FieldNames.EntityName)
        End Sub

        Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the stored entity name by view and field.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.EntityName)
            End Get
            Set(ByVal value As String)
                ' The readable text uses the raw value, so a Nothing value leaves it ending after
                ' the operator.
                SetFilter(ViewTableName, FieldNames.EntityName, DbType.String, value, arithOperator, "Entity Name " & arithOperator & " " & Convert.ToString(value), FieldNames.EntityName)
            End Set
        End Property

        ''' <summary>
        ''' Column-name constants for this class. Each value serves both as the field key and, in
        ''' most setters, as the parameter name, so changing a value changes both.
        ''' </summary>
        Public Class FieldNames
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const StartDate As String = "StartDate"
            Public Const EndDate As String = "EndDate"
            Public Const SupplierId As String = "SupplierId"
            Public Const ProduceId As String = "ProduceId"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
            ''' <summary>
            ''' Besides the plain key, this name is the base from which GetFromParameterName and
            ''' GetToParameterName derive the range parameter names.
            ''' </summary>
            Public Const ReceiptedDate As String = "ReceiptedDate"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const Units As String = "Units"
            Public Const EntityName As String = "EntityName"
        End Class
    End Class

    Partial Public Class PalletTreatmentsCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Pallet filters live under this view, so a supplier or produce filter here has a
        ''' different key from the intake report's filter even though the member names match.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PalletTreatments"

        ''' <summary>
        ''' Starts with empty criteria from the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Builds criteria for this view from any FilterArguments; the base constructor runs before
        ''' LoadFromBaseArgs, so the load works on an already initialised instance.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.New()
            LoadFromBaseArgs(args)
        End Sub

        Public Sub SetPalletId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Value filters, and description only shapes the readable text.
            SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, FieldNames.PalletId)
        End Sub

        <RadPropertyKey(ViewTableName, FieldNames.PalletId)> _
        <DisplayName("Pallet")> _
        Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the stored pallet id by view and field, ignoring the operator.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PalletId)
            End Get
            Set(ByVal value As Integer)
                ' For example, PalletId = 42 yields the text "Pallet = 42".
                SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletId)
            End Set
        End Property

        ''' <summary>
        ''' The list form shares the PalletId key, so it follows the same rules: an empty list when
        ''' none is stored, copied items for an IList, and a wrapped single value otherwise.
        ''' </summary>
        Property PalletIds() As List(Of Object)
            Get
                Dim lFilter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PalletId)
                If lFilter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lReturnValue As New List(Of Object)
                    If TypeOf (lFilter.FieldValue) Is IList Then
                        For Each lValue As Object In CType(lFilter.FieldValue, IList)
                            lReturnValue.Add(lValue)
                        Next
                    Else
                        lReturnValue.Add(lFilter.FieldValue)
                    End If
                    Return lReturnValue
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Values are stored with "=" and no readable text.
                SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Ids filter and codes label. Codes "P1" and "P2" give "Pallet = (P1, P2)", and empty or
        ''' Nothing codes give empty text.
        ''' </summary>
        Public Sub SetPalletIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim lFilterText As String
            If codes IsNot Nothing Then
                lFilterText = String.Join(", ", codes)
                If Len(lFilterText) > 0 Then
                    lFilterText = "Pallet = (" & lFilterText & ")"
                End If
            Else
                lFilterText = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, values, "=", lFilterText, FieldNames.PalletId)
        End Sub

        Public Sub SetPackId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The pack key is the literal "PackID" rather than a FieldNames constant. Every Pack
            ' member repeats the same spelling, so a change must be made in each of them.
            SetFilter(ViewTableName, "PackID", DbType.Int32, value, arithOperator, "Pack" & arithOperator & " " & description, "PackID")
        End Sub

        <RadPropertyKey(ViewTableName, "PackID")> _
        <Description("Pack")> _
        <DisplayName("Pack")> _
        Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads under the literal "PackID" key; the operator is unused on read.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackID")
            End Get
            Set(ByVal value As Integer)
                ' For example, PackId = 3 yields the text "Pack = 3" under parameter name
                ' "PackID".
                SetFilter(ViewTableName, "PackID", DbType.Int32, value, arithOperator, "Pack " & arithOperator & " " & Convert.ToString(value), "PackID")
            End Set
        End Property

        ''' <summary>
        ''' This list form uses the same "PackID" key as PackId, with the same empty, IList and
        ''' single-value handling.
        ''' </summary>
        Property PackIds() As List(Of Object)
            Get
                Dim lFilter As FilterParameter = GetFilterParameter(ViewTableName, "PackID")
                If lFilter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lReturnValue As New List(Of Object)
                    If TypeOf (lFilter.FieldValue) Is IList Then
                        For Each lValue As Object In CType(lFilter.FieldValue, IList)
                            lReturnValue.Add(lValue)
                        Next
                    Else
                        lReturnValue.Add(lFilter.FieldValue)
                    End If
                    Return lReturnValue
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Values are stored with "=" and no readable text.
                SetFilter(ViewTableName, "PackID", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes build the text "Pack = (…)" only when they join to something non-empty.
        ''' </summary>
        Public Sub SetPackIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim lFilterText As String
            If codes IsNot Nothing Then
                lFilterText = String.Join(", ", codes)
                If Len(lFilterText) > 0 Then
                    lFilterText = "Pack = (" & lFilterText & ")"
                End If
            Else
                lFilterText = String.Empty
            End If
            SetFilter(ViewTableName, "PackID", DbType.Int32, values, "=", lFilterText, "PackID")
        End Sub

        Public Sub SetPalletTreatmentTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Value filters, and description only shapes the readable text.
            SetFilter(ViewTableName, FieldNames.PalletTreatmentTypeId, DbType.Int32, value, arithOperator, "Pallet Treatment Type" & arithOperator & " " & description, FieldNames.PalletTreatmentTypeId)
        End Sub

        <RadPropertyKey(ViewTableName, FieldNames.PalletTreatmentTypeId)> _
        <Description("Pallet Treatment Type")> _
        <DisplayName("Pallet Treatment Type")> _
        Property PalletTreatmentTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the stored treatment type by view and field.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PalletTreatmentTypeId)
            End Get
            Set(ByVal value As Integer)
                ' For example, PalletTreatmentTypeId = 2 yields "Pallet Treatment Type = 2".
                SetFilter(ViewTableName, FieldNames.PalletTreatmentTypeId, DbType.Int32, value, arithOperator, "Pallet Treatment Type " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletTreatmentTypeId)
            End Set
        End Property

        ''' <summary>
        ''' The list form shares the treatment type key, so a scalar set above reads back as a
        ''' one-item list.
        ''' </summary>
        Property PalletTreatmentTypeIds() As List(Of Object)
            Get
                Dim lFilter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PalletTreatmentTypeId)
                If lFilter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lReturnValue As New List(Of Object)
                    If TypeOf (lFilter.FieldValue) Is IList Then
                        For Each lValue As Object In CType(lFilter.FieldValue, IList)
                            lReturnValue.Add(lValue)
                        Next
                    Else
                        lReturnValue.Add(lFilter.FieldValue)
                    End If
                    Return lReturnValue
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Values are stored with "=" only.
                SetFilter(ViewTableName, FieldNames.PalletTreatmentTypeId, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes "HT" and "MB" would give the text "Pallet Treatment Type = (HT, MB)".
        ''' </summary>
        Public Sub SetPalletTreatmentTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim lFilterText As String
            If codes IsNot Nothing Then
                lFilterText = String.Join(", ", codes)
                If Len(lFilterText) > 0 Then
                    lFilterText = "Pallet Treatment Type = (" & lFilterText & ")"
                End If
            Else
                lFilterText = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PalletTreatmentTypeId, DbType.Int32, values, "=", lFilterText, FieldNames.PalletTreatmentTypeId)
        End Sub

        Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Same pattern as the intake report's supplier members, but keyed to
            ' vw_PalletTreatments.
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, FieldNames.SupplierId)
        End Sub

        <RadPropertyKey(ViewTableName, FieldNames.SupplierId)> _
        <Description("Supplier")> _
        <DisplayName("Supplier")> _
        Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the supplier id stored under this view, not the intake report's.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SupplierId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierId)
            End Set
        End Property

        ''' <summary>
        ''' Follows the same empty, IList and single-value rules as the other list forms, under this
        ''' view's supplier key.
        ''' </summary>
        Property SupplierIds() As List(Of Object)
            Get
                Dim lFilter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierId)
                If lFilter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lReturnValue As New List(Of Object)
                    If TypeOf (lFilter.FieldValue) Is IList Then
                        For Each lValue As Object In CType(lFilter.FieldValue, IList)
                            lReturnValue.Add(lValue)
                        Next
                    Else
                        lReturnValue.Add(lFilter.FieldValue)
                    End If
                    Return lReturnValue
                End If
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Text is built as "Supplier = (…)" from non-empty codes, and values alone drive the
        ''' filter.
        ''' </summary>
        Public Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim lFilterText As String
            If codes IsNot Nothing Then
                lFilterText = String.Join(", ", codes)
                If Len(lFilterText) > 0 Then
                    lFilterText = "Supplier = (" & lFilterText & ")"
                End If
            Else
                lFilterText = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, values, "=", lFilterText, FieldNames.SupplierId)
        End Sub

        Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Produce filter keyed to the pallet view; description only shapes the text.
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, FieldNames.ProduceId)
        End Sub

        <RadPropertyKey(ViewTableName, FieldNames.ProduceId)> _
        <Description("Produce")> _
        <DisplayName("Produce")> _
        Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.ProduceId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceId)
            End Set
        End Property

        ''' <summary>
        ''' The produce list form here reads only this view's ProduceId entry.
        ''' </summary>
        Property ProduceIds() As List(Of Object)
            Get
                Dim lFilter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.ProduceId)
                If lFilter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lReturnValue As New List(Of Object)
                    If TypeOf (lFilter.FieldValue) Is IList Then
                        For Each lValue As Object In CType(lFilter.FieldValue, IList)
                            lReturnValue.Add(lValue)
                        Next
                    Else
                        lReturnValue.Add(lFilter.FieldValue)
                    End If
                    Return lReturnValue
                End If
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Empty or Nothing codes give empty text, while the ids still set the filter.
        ''' </summary>
        Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim lFilterText As String
            If codes IsNot Nothing Then
                lFilterText = String.Join(", ", codes)
                If Len(lFilterText) > 0 Then
                    lFilterText = "Produce = (" & lFilterText & ")"
                End If
            Else
                lFilterText = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, values, "=", lFilterText, FieldNames.ProduceId)
        End Sub

        Public Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Variety filter keyed to the pallet view; value filters and description labels.
            SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, FieldNames.VarietyId)
        End Sub

        Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the stored variety id by view and field, ignoring the operator.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.VarietyId)
            End Get
            Set(ByVal value As Integer)
                ' For example, VarietyId = 9 yields the text "Variety = 9" under the field's own
                ' parameter name.
                SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyId)
            End Set
        End Property

    End Class
End Class
