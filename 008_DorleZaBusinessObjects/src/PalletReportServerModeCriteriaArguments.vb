' Keeps the report's filter criteria against the server-mode view named in ViewTableName, one
' group of members per view column. Each filter is stored through the FilterArguments base class
' and keyed by that view name and a column name. Single-value setters take an operator and build a
' readable description for the criteria. The plural Id members read and write the same column as
' their singular form, but as a list of values. Date columns also offer dynamic parameters and
' from/to ranges; the two bounds are stored under separate parameter names from
' GetFromParameterName and GetToParameterName, so each bound can be read back on its own.
Imports System.Collections.Generic
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory

Partial Public Class PalletReportServerModeCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Name of View for Server Mode filtering
    ''' </summary>
    ''' <remarks>vw_PalletReportServerMode</remarks>
    Public Shadows Const ViewTableName As String = "vw_PalletReportServerMode"

    ''' <summary>
    ''' Reads back whatever is stored under the PackBatchId column as a list, whether the stored
    ''' value is one value or a list.
    ''' </summary>
    Public Property PackBatchIds As List(Of Object)
        Get
            ' The lookup uses the view and column only, so a value stored by SetPackBatchIds or by
            ' this setter is found either way.
            Dim filterValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackBatchId")
            ' No filter on the column gives an empty list rather than Nothing, so callers can loop
            ' over the result without a null check.
            If filterValue Is Nothing Then Return New List(Of Object)

            Dim objects As New List(Of Object)

            ' A stored list is copied item by item; for example, a stored {3, 5} comes back as a
            ' new list {3, 5}.
            If TypeOf filterValue.FieldValue Is System.Collections.IList Then
                For Each value In DirectCast(filterValue.FieldValue, IList)
                    objects.Add(value)
                Next
            Else
                ' A single stored value, such as 7, comes back as the one-element list {7}; a
                ' stored Nothing comes back as a list holding one Nothing.
                objects.Add(filterValue.FieldValue)
            End If

            ' The list is built fresh on each read, so adding to or removing from it does not
            ' change the stored filter.
            Return objects
        End Get
        Set(value As List(Of Object))
            ' This overload passes no description or parameter name, unlike SetPackBatchIds, which
            ' also sends readable codes.
            SetFilter(ViewTableName, "PackBatchId", DbType.Int32, value, "=")
        End Set
    End Property

    ''' <summary>
    ''' Stores the ids as the filter values, with the matching codes used only to build the
    ''' description text.
    ''' </summary>
    Public Sub SetPackBatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
        Dim codeList As String

        If codes IsNot Nothing Then
            ' For example, codes {"A1", "B2"} join to "A1, B2" and are then wrapped as "Pack Batch
            ' = (A1, B2)".
            codeList = String.Join(", ", codes)
            ' An empty codes list joins to an empty string and is left empty, so no bare "Pack
            ' Batch = ()" label is produced.
            If Len(codeList) > 0 Then
                codeList = "Pack Batch = (" + codeList + ")"
            End If
        Else
            ' With no codes, the filter is still set, but with an empty description.
            codeList = String.Empty
        End If

        ' The values and codes lists are used independently, so their counts and order are not
        ' checked against each other.
        Me.SetFilter(ViewTableName, "PackBatchId", DbType.Int32, values, "=", codeList, "PackBatchId")
    End Sub

    ''' <summary>
    ''' The label and the operator are joined with no space between them; for example, value "ABC",
    ''' description "ABC" and the default operator give "Pack Batch Code= ABC".
    ''' </summary>
    Public Sub SetPackBatchCode(ByVal value As String,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackBatchCode", DbType.AnsiString, value, arithOperator,
            "Pack Batch Code" + arithOperator + " " + description, "PackBatchCode")
    End Sub

    ''' <summary>
    ''' The getter ignores arithOperator and returns the stored value for the column; the operator
    ''' only shapes what the setter stores.
    ''' </summary>
    Public Shadows Property PackBatchCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "PackBatchCode")
        End Get
        Set(ByVal value As String)
            ' The description is built from the value itself: "ABC" gives "Pack Batch Code = ABC",
            ' and a Nothing value adds an empty string through Convert.ToString.
            SetFilter(ViewTableName, "PackBatchCode", DbType.AnsiString, value, arithOperator,
                "Pack Batch Code " + arithOperator + " " + Convert.ToString(value), "PackBatchCode")
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as SetPackBatchCode, with an Int32 value stored as DbType.Int32; the caller
    ''' supplies the readable description, such as a planting name in place of the raw id.
    ''' </summary>
    Public Sub SetPackPlantingId(ByVal value As Int32,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackPlantingId", DbType.Int32, value, arithOperator,
            "Pack Planting" + arithOperator + " " + description, "PackPlantingId")
    End Sub

    ''' <summary>
    ''' Shares the PackPlantingId column with PackPlantingIds, so a single id set here is read there
    ''' as a one-element list.
    ''' </summary>
    Public Shadows Property PackPlantingId(Optional ByVal arithOperator As String = "=") As Int32
        Get
            Return GetFilterValue(Of Int32)(ViewTableName, "PackPlantingId")
        End Get
        Set(ByVal value As Int32)
            ' For example, 42 with ">" stores the description "Pack Planting > 42".
            SetFilter(ViewTableName, "PackPlantingId", DbType.Int32, value, arithOperator,
                "Pack Planting " + arithOperator + " " + Convert.ToString(value), "PackPlantingId")
        End Set
    End Property

    ''' <summary>
    ''' Same list read-back as PackBatchIds, applied to the PackPlantingId column.
    ''' </summary>
    Public Property PackPlantingIds As List(Of Object)
        Get
            Dim filterValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackPlantingId")
            If filterValue Is Nothing Then Return New List(Of Object)

            Dim objects As New List(Of Object)

            ' A stored list is copied element by element; any other stored value is wrapped as a
            ' single element.
            If TypeOf filterValue.FieldValue Is System.Collections.IList Then
                For Each value In DirectCast(filterValue.FieldValue, IList)
                    objects.Add(value)
                Next
            Else
                objects.Add(filterValue.FieldValue)
            End If

            Return objects
        End Get
        Set(value As List(Of Object))
            ' Replaces the column's filter with the whole list under "=", with no description.
            SetFilter(ViewTableName, "PackPlantingId", DbType.Int32, value, "=")
        End Set
    End Property

    ''' <summary>
    ''' The description is built from codes only when they are given and not empty, for example
    ''' "Pack Planting = (P1, P2)".
    ''' </summary>
    Public Sub SetPackPlantingIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
        Dim codeList As String

        If codes IsNot Nothing Then
            codeList = String.Join(", ", codes)
            If Len(codeList) > 0 Then
                codeList = "Pack Planting = (" + codeList + ")"
            End If
        Else
            codeList = String.Empty
        End If

        ' Passing "PackPlantingId" as the parameter name matches the name the singular setters use
        ' for this column.
        Me.SetFilter(ViewTableName, "PackPlantingId", DbType.Int32, values, "=", codeList, "PackPlantingId")
    End Sub

    ''' <summary>
    ''' Filters on the planting code text instead of the id; the description follows the same "label
    ''' + operator + space" form, with no space before the operator.
    ''' </summary>
    Public Sub SetPackPlantingCode(ByVal value As String,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackPlantingCode", DbType.AnsiString, value, arithOperator,
            "Pack Planting Code" + arithOperator + " " + description, "PackPlantingCode")
    End Sub

    ''' <summary>
    ''' The getter returns the stored code as a String and does not take the operator into account.
    ''' </summary>
    Public Shadows Property PackPlantingCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "PackPlantingCode")
        End Get
        Set(ByVal value As String)
            SetFilter(ViewTableName, "PackPlantingCode", DbType.AnsiString, value, arithOperator,
                "Pack Planting Code " + arithOperator + " " + Convert.ToString(value), "PackPlantingCode")
        End Set
    End Property
    ''' <summary>
    ''' Int32 filter on the supplier module id; the description uses the caller's text rather than
    ''' the number.
    ''' </summary>
    Public Sub SetPackSupplierModuleId(ByVal value As Int32,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackSupplierModuleId", DbType.Int32, value, arithOperator,
            "Pack Supplier Module" + arithOperator + " " + description, "PackSupplierModuleId")
    End Sub

    ''' <summary>
    ''' Reads the single stored id through GetFilterValue(Of Int32) under the same column used by
    ''' PackSupplierModuleIds.
    ''' </summary>
    Public Shadows Property PackSupplierModuleId(Optional ByVal arithOperator As String = "=") As Int32
        Get
            Return GetFilterValue(Of Int32)(ViewTableName, "PackSupplierModuleId")
        End Get
        Set(ByVal value As Int32)
            SetFilter(ViewTableName, "PackSupplierModuleId", DbType.Int32, value, arithOperator,
                "Pack Supplier Module " + arithOperator + " " + Convert.ToString(value), "PackSupplierModuleId")
        End Set
    End Property

    ''' <summary>
    ''' Returns the supplier module ids as a fresh list: empty when no filter is set, one element
    ''' when a single id was stored.
    ''' </summary>
    Public Property PackSupplierModuleIds As List(Of Object)
        Get
            Dim filterValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackSupplierModuleId")
            If filterValue Is Nothing Then Return New List(Of Object)

            Dim objects As New List(Of Object)

            If TypeOf filterValue.FieldValue Is System.Collections.IList Then
                For Each value In DirectCast(filterValue.FieldValue, IList)
                    objects.Add(value)
                Next
            Else
                objects.Add(filterValue.FieldValue)
            End If

            Return objects
        End Get
        Set(value As List(Of Object))
            ' The list setter always uses "=" and supplies no description text.
            SetFilter(ViewTableName, "PackSupplierModuleId", DbType.Int32, value, "=")
        End Set
    End Property

    ''' <summary>
    ''' Builds "Pack Supplier Module = (...)" from the codes, or an empty description when the codes
    ''' are Nothing or join to nothing.
    ''' </summary>
    Public Sub SetPackSupplierModuleIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
        Dim codeList As String

        If codes IsNot Nothing Then
            codeList = String.Join(", ", codes)
            If Len(codeList) > 0 Then
                codeList = "Pack Supplier Module = (" + codeList + ")"
            End If
        Else
            codeList = String.Empty
        End If

        Me.SetFilter(ViewTableName, "PackSupplierModuleId", DbType.Int32, values, "=", codeList, "PackSupplierModuleId")
    End Sub

    ''' <summary>
    ''' Text filter on the module code, stored as DbType.AnsiString, with the operator taken from
    ''' the caller and "=" by default.
    ''' </summary>
    Public Sub SetPackSupplierModuleCode(ByVal value As String,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackSupplierModuleCode", DbType.AnsiString, value, arithOperator,
            "Pack Supplier Module Code" + arithOperator + " " + description, "PackSupplierModuleCode")
    End Sub

    ''' <summary>
    ''' Getter and setter both address the PackSupplierModuleCode column; the operator argument
    ''' reaches only the setter.
    ''' </summary>
    Public Shadows Property PackSupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "PackSupplierModuleCode")
        End Get
        Set(ByVal value As String)
            SetFilter(ViewTableName, "PackSupplierModuleCode", DbType.AnsiString, value, arithOperator,
                "Pack Supplier Module Code " + arithOperator + " " + Convert.ToString(value), "PackSupplierModuleCode")
        End Set
    End Property
    ''' <summary>
    ''' Filters on the module description text; the description parameter is only the readable label
    ''' and is not the filtered value.
    ''' </summary>
    Public Sub SetPackSupplierModuleDescription(ByVal value As String,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackSupplierModuleDescription", DbType.AnsiString, value, arithOperator,
            "Pack Supplier Module Description" + arithOperator + " " + description, "PackSupplierModuleDescription")
    End Sub

    ''' <summary>
    ''' The setter's description repeats the value itself, for example "Pack Supplier Module
    ''' Description = North".
    ''' </summary>
    Public Shadows Property PackSupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "PackSupplierModuleDescription")
        End Get
        Set(ByVal value As String)
            SetFilter(ViewTableName, "PackSupplierModuleDescription", DbType.AnsiString, value, arithOperator,
                "Pack Supplier Module Description " + arithOperator + " " + Convert.ToString(value), "PackSupplierModuleDescription")
        End Set
    End Property
    ''' <summary>
    ''' Int32 filter on the supplier id, with a caller-supplied readable description.
    ''' </summary>
    Public Sub SetPackSupplierId(ByVal value As Int32,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackSupplierId", DbType.Int32, value, arithOperator,
            "Pack Supplier" + arithOperator + " " + description, "PackSupplierId")
    End Sub

    ''' <summary>
    ''' Shares the PackSupplierId column with PackSupplierIds and SetPackSupplierIds.
    ''' </summary>
    Public Shadows Property PackSupplierId(Optional ByVal arithOperator As String = "=") As Int32
        Get
            Return GetFilterValue(Of Int32)(ViewTableName, "PackSupplierId")
        End Get
        Set(ByVal value As Int32)
            SetFilter(ViewTableName, "PackSupplierId", DbType.Int32, value, arithOperator,
                "Pack Supplier " + arithOperator + " " + Convert.ToString(value), "PackSupplierId")
        End Set
    End Property

    ''' <summary>
    ''' Same copy-to-new-list read as the other Id lists; changing the result does not change the
    ''' stored filter.
    ''' </summary>
    Public Property PackSupplierIds As List(Of Object)
        Get
            Dim filterValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackSupplierId")
            If filterValue Is Nothing Then Return New List(Of Object)

            Dim objects As New List(Of Object)

            If TypeOf filterValue.FieldValue Is System.Collections.IList Then
                For Each value In DirectCast(filterValue.FieldValue, IList)
                    objects.Add(value)
                Next
            Else
                objects.Add(filterValue.FieldValue)
            End If

            Return objects
        End Get
        Set(value As List(Of Object))
            SetFilter(ViewTableName, "PackSupplierId", DbType.Int32, value, "=")
        End Set
    End Property

    ''' <summary>
    ''' The codes text is only for display; the ids in values are what is stored against the column.
    ''' </summary>
    Public Sub SetPackSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
        Dim codeList As String

        If codes IsNot Nothing Then
            codeList = String.Join(", ", codes)
            ' Only a non-empty joined string gets the "Pack Supplier = (...)" wrapper.
            If Len(codeList) > 0 Then
                codeList = "Pack Supplier = (" + codeList + ")"
            End If
        Else
            codeList = String.Empty
        End If

        Me.SetFilter(ViewTableName, "PackSupplierId", DbType.Int32, values, "=", codeList, "PackSupplierId")
    End Sub

    ''' <summary>
    ''' AnsiString filter on the supplier code; the operator defaults to "=".
    ''' </summary>
    Public Sub SetPackSupplierCode(ByVal value As String,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackSupplierCode", DbType.AnsiString, value, arithOperator,
            "Pack Supplier Code" + arithOperator + " " + description, "PackSupplierCode")
    End Sub

    ''' <summary>
    ''' The setter's description comes from Convert.ToString(value), so a Nothing code still
    ''' produces a label ending in an empty value.
    ''' </summary>
    Public Shadows Property PackSupplierCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "PackSupplierCode")
        End Get
        Set(ByVal value As String)
            SetFilter(ViewTableName, "PackSupplierCode", DbType.AnsiString, value, arithOperator,
                "Pack Supplier Code " + arithOperator + " " + Convert.ToString(value), "PackSupplierCode")
        End Set
    End Property
    ''' <summary>
    ''' Filters on the supplier description text, using the same label-and-operator description form
    ''' as the other Set methods.
    ''' </summary>
    Public Sub SetPackSupplierDescription(ByVal value As String,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackSupplierDescription", DbType.AnsiString, value, arithOperator,
            "Pack Supplier Description" + arithOperator + " " + description, "PackSupplierDescription")
    End Sub

    ''' <summary>
    ''' The getter returns the stored text for PackSupplierDescription, whatever operator it was set
    ''' with.
    ''' </summary>
    Public Shadows Property PackSupplierDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "PackSupplierDescription")
        End Get
        Set(ByVal value As String)
            SetFilter(ViewTableName, "PackSupplierDescription", DbType.AnsiString, value, arithOperator,
                "Pack Supplier Description " + arithOperator + " " + Convert.ToString(value), "PackSupplierDescription")
        End Set
    End Property
    ''' <summary>
    ''' Int32 filter on the picking method id, with the caller's readable description.
    ''' </summary>
    Public Sub SetPackPickingMethodId(ByVal value As Int32,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackPickingMethodId", DbType.Int32, value, arithOperator,
            "Pack Picking Method" + arithOperator + " " + description, "PackPickingMethodId")
    End Sub

    ''' <summary>
    ''' The single-id form of the PackPickingMethodId column; PackPickingMethodIds reads the same
    ''' column as a list.
    ''' </summary>
    Public Shadows Property PackPickingMethodId(Optional ByVal arithOperator As String = "=") As Int32
        Get
            Return GetFilterValue(Of Int32)(ViewTableName, "PackPickingMethodId")
        End Get
        Set(ByVal value As Int32)
            SetFilter(ViewTableName, "PackPickingMethodId", DbType.Int32, value, arithOperator,
                "Pack Picking Method " + arithOperator + " " + Convert.ToString(value), "PackPickingMethodId")
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty list when no picking-method filter exists, otherwise the stored value or
    ''' values copied into a new list.
    ''' </summary>
    Public Property PackPickingMethodIds As List(Of Object)
        Get
            Dim filterValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackPickingMethodId")
            If filterValue Is Nothing Then Return New List(Of Object)

            Dim objects As New List(Of Object)

            If TypeOf filterValue.FieldValue Is System.Collections.IList Then
                For Each value In DirectCast(filterValue.FieldValue, IList)
                    objects.Add(value)
                Next
            Else
                objects.Add(filterValue.FieldValue)
            End If

            Return objects
        End Get
        Set(value As List(Of Object))
            SetFilter(ViewTableName, "PackPickingMethodId", DbType.Int32, value, "=")
        End Set
    End Property

    ''' <summary>
    ''' Like the other Set...Ids methods, the values and codes lists are not matched against each
    ''' other in count or order.
    ''' </summary>
    Public Sub SetPackPickingMethodIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
        Dim codeList As String

        If codes IsNot Nothing Then
            codeList = String.Join(", ", codes)
            If Len(codeList) > 0 Then
                ' For example, codes {"HAND", "MECH"} give "Pack Picking Method = (HAND, MECH)".
                codeList = "Pack Picking Method = (" + codeList + ")"
            End If
        Else
            codeList = String.Empty
        End If

        Me.SetFilter(ViewTableName, "PackPickingMethodId", DbType.Int32, values, "=", codeList, "PackPickingMethodId")
    End Sub

    ''' <summary>
    ''' AnsiString filter on the picking method code, stored under its own column name.
    ''' </summary>
    Public Sub SetPackPickingMethodCode(ByVal value As String,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackPickingMethodCode", DbType.AnsiString, value, arithOperator,
            "Pack Picking Method Code" + arithOperator + " " + description, "PackPickingMethodCode")
    End Sub

    ''' <summary>
    ''' Reads back the stored code; the optional operator has no effect on the read.
    ''' </summary>
    Public Shadows Property PackPickingMethodCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "PackPickingMethodCode")
        End Get
        Set(ByVal value As String)
            SetFilter(ViewTableName, "PackPickingMethodCode", DbType.AnsiString, value, arithOperator,
                "Pack Picking Method Code " + arithOperator + " " + Convert.ToString(value), "PackPickingMethodCode")
        End Set
    End Property
    ''' <summary>
    ''' Filters on the picking method description text; the description argument is the display
    ''' label only.
    ''' </summary>
    Public Sub SetPackPickingMethodDescription(ByVal value As String,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackPickingMethodDescription", DbType.AnsiString, value, arithOperator,
            "Pack Picking Method Description" + arithOperator + " " + description, "PackPickingMethodDescription")
    End Sub

    ''' <summary>
    ''' The setter labels the filter with the value itself, for example "Pack Picking Method
    ''' Description = Hand".
    ''' </summary>
    Public Shadows Property PackPickingMethodDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(ViewTableName, "PackPickingMethodDescription")
        End Get
        Set(ByVal value As String)
            SetFilter(ViewTableName, "PackPickingMethodDescription", DbType.AnsiString, value, arithOperator,
                "Pack Picking Method Description " + arithOperator + " " + Convert.ToString(value), "PackPickingMethodDescription")
        End Set
    End Property
    ''' <summary>
    ''' Single-date filter stored as DbType.DateTime; the operator lets callers ask for dates before
    ''' or after the value, not only equal to it.
    ''' </summary>
    Public Sub SetPackedOnDate(ByVal value As Date,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator,
            "Packed On Date" + arithOperator + " " + description, "PackedOnDate")
    End Sub

    ''' <summary>
    ''' The getter reads under the column only, with no from/to parameter name, unlike
    ''' FromPackedOnDate and ToPackedOnDate.
    ''' </summary>
    Public Shadows Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate")
        End Get
        Set(ByVal value As Date)
            ' Convert.ToString on a Date uses the current culture, so the description text differs
            ' between machine settings.
            SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator,
                "Packed On Date " + arithOperator + " " + Convert.ToString(value), "PackedOnDate")
        End Set
    End Property

    ''' <summary>
    ''' Reports whether a dynamic (type-based) parameter, rather than a fixed date, is set for
    ''' PackedOnDate.
    ''' </summary>
    Public Shadows Function HasDynamicPackedOnDate() As Boolean
        Return HasDynamicParameter(ViewTableName, "PackedOnDate")
    End Function

    ''' <summary>
    ''' Exposes the dynamic parameter's type ID for PackedOnDate; setting it passes the ID string to
    ''' SetDynamicFilter rather than a date.
    ''' </summary>
    Public Shadows Property PackedOnDateDynamicParameterTypeID As String
        Get
            Dim filterValue As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "PackedOnDate")
            ' No dynamic parameter gives an empty string rather than Nothing.
            If filterValue Is Nothing Then Return String.Empty

            Return filterValue.DynamicParameterTypeID
        End Get
        Set(value As String)
            Me.SetDynamicFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "PackedOnDate")
        End Set
    End Property

    ''' <summary>
    ''' Sets both bounds in one call and gives each its own "&gt;=" or "&lt;=" description,
    ''' formatted by ToShortDateString in the current culture.
    ''' </summary>
    Public Sub SetPackedOnDateDateRange(fromDate As Date, toDate As Date)
        SetDateRange(ViewTableName, "PackedOnDate", fromDate, toDate,
            "Packed On Date >= " & fromDate.ToShortDateString,
            "Packed On Date <= " & toDate.ToShortDateString)
    End Sub

    ''' <summary>
    ''' Reads and writes only the lower bound, under the parameter name from GetFromParameterName.
    ''' </summary>
    Public Property FromPackedOnDate As Date
        Get
            ' Passes Constants.EmptyDateValue as the fourth argument of GetFilterValue when
            ' reading the lower bound.
            Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", GetFromParameterName("PackedOnDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            ' Stores the lower bound with ">=" under the from-parameter name, so the upper bound
            ' under the to-name is left as it is.
            SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, ">=",
            "Packed On Date >= " & value.ToShortDateString,
            GetFromParameterName("PackedOnDate"))
        End Set
    End Property

    ''' <summary>
    ''' The upper-bound counterpart of FromPackedOnDate, read and written under the
    ''' GetToParameterName name.
    ''' </summary>
    Public Property ToPackedOnDate As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", GetToParameterName("PackedOnDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            ' Stores the bound with "<=", so together with FromPackedOnDate both ends of the range
            ' are included.
            SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "<=",
            "Packed On Date <= " & value.ToShortDateString,
            GetToParameterName("PackedOnDate"))
        End Set
    End Property
    ''' <summary>
    ''' Single-date filter on HarvestDate with a caller-chosen operator and a caller-written
    ''' description.
    ''' </summary>
    Public Sub SetHarvestDate(ByVal value As Date,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator,
            "Harvest Date" + arithOperator + " " + description, "HarvestDate")
    End Sub

    ''' <summary>
    ''' Returns the value stored under the column itself, separate from the from/to bounds.
    ''' </summary>
    Public Shadows Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate")
        End Get
        Set(ByVal value As Date)
            SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator,
                "Harvest Date " + arithOperator + " " + Convert.ToString(value), "HarvestDate")
        End Set
    End Property

    ''' <summary>
    ''' Reports whether HarvestDate is filtered by a dynamic parameter rather than a fixed date.
    ''' </summary>
    Public Shadows Function HasDynamicHarvestDate() As Boolean
        Return HasDynamicParameter(ViewTableName, "HarvestDate")
    End Function

    ''' <summary>
    ''' An empty string means no dynamic parameter is set for HarvestDate; setting the property
    ''' stores the given type ID through SetDynamicFilter.
    ''' </summary>
    Public Shadows Property HarvestDateDynamicParameterTypeID As String
        Get
            Dim filterValue As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "HarvestDate")
            If filterValue Is Nothing Then Return String.Empty

            Return filterValue.DynamicParameterTypeID
        End Get
        Set(value As String)
            Me.SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
        End Set
    End Property

    ''' <summary>
    ''' For example, both bounds set to the same day give the descriptions "Harvest Date &gt;= d"
    ''' and "Harvest Date &lt;= d", one for each bound.
    ''' </summary>
    Public Sub SetHarvestDateDateRange(fromDate As Date, toDate As Date)
        SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate,
            "Harvest Date >= " & fromDate.ToShortDateString,
            "Harvest Date <= " & toDate.ToShortDateString)
    End Sub

    ''' <summary>
    ''' Reads the lower harvest bound, passing Constants.EmptyDateValue as the fallback argument.
    ''' </summary>
    Public Property FromHarvestDate As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", GetFromParameterName("HarvestDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, ">=",
            "Harvest Date >= " & value.ToShortDateString,
            GetFromParameterName("HarvestDate"))
        End Set
    End Property

    ''' <summary>
    ''' The upper harvest bound, stored with "&lt;=" under the to-parameter name.
    ''' </summary>
    Public Property ToHarvestDate As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", GetToParameterName("HarvestDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "<=",
            "Harvest Date <= " & value.ToShortDateString,
            GetToParameterName("HarvestDate"))
        End Set
    End Property
    ''' <summary>
    ''' Single-date filter on BatchHarvestDate, a separate column from HarvestDate with its own
    ''' dynamic and range members.
    ''' </summary>
    Public Sub SetBatchHarvestDate(ByVal value As Date,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "BatchHarvestDate", DbType.DateTime, value, arithOperator,
            "Batch Harvest Date" + arithOperator + " " + description, "BatchHarvestDate")
    End Sub

    ''' <summary>
    ''' Reads the plain value under the column only; range bounds are read through
    ''' FromBatchHarvestDate and ToBatchHarvestDate.
    ''' </summary>
    Public Shadows Property BatchHarvestDate(Optional ByVal arithOperator As String = "=") As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, "BatchHarvestDate")
        End Get
        Set(ByVal value As Date)
            SetFilter(ViewTableName, "BatchHarvestDate", DbType.DateTime, value, arithOperator,
                "Batch Harvest Date " + arithOperator + " " + Convert.ToString(value), "BatchHarvestDate")
        End Set
    End Property

    ''' <summary>
    ''' Asks the base class whether BatchHarvestDate has a dynamic parameter.
    ''' </summary>
    Public Shadows Function HasDynamicBatchHarvestDate() As Boolean
        Return HasDynamicParameter(ViewTableName, "BatchHarvestDate")
    End Function

    ''' <summary>
    ''' Returns the dynamic parameter type ID for BatchHarvestDate, or an empty string when there is
    ''' none.
    ''' </summary>
    Public Shadows Property BatchHarvestDateDynamicParameterTypeID As String
        Get
            Dim filterValue As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "BatchHarvestDate")
            If filterValue Is Nothing Then Return String.Empty

            Return filterValue.DynamicParameterTypeID
        End Get
        Set(value As String)
            Me.SetDynamicFilter(ViewTableName, "BatchHarvestDate", DbType.DateTime, value, "BatchHarvestDate")
        End Set
    End Property

    ''' <summary>
    ''' Stores both batch harvest bounds in one call, each with its own description.
    ''' </summary>
    Public Sub SetBatchHarvestDateDateRange(fromDate As Date, toDate As Date)
        SetDateRange(ViewTableName, "BatchHarvestDate", fromDate, toDate,
            "Batch Harvest Date >= " & fromDate.ToShortDateString,
            "Batch Harvest Date <= " & toDate.ToShortDateString)
    End Sub

    ''' <summary>
    ''' Lower bound for BatchHarvestDate, read under the GetFromParameterName name with
    ''' Constants.EmptyDateValue as the fallback argument.
    ''' </summary>
    Public Property FromBatchHarvestDate As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, "BatchHarvestDate", GetFromParameterName("BatchHarvestDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            SetFilter(ViewTableName, "BatchHarvestDate", DbType.DateTime, value, ">=",
            "Batch Harvest Date >= " & value.ToShortDateString,
            GetFromParameterName("BatchHarvestDate"))
        End Set
    End Property

    ''' <summary>
    ''' Upper bound for BatchHarvestDate, stored with "&lt;=" and described with ToShortDateString.
    ''' </summary>
    Public Property ToBatchHarvestDate As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, "BatchHarvestDate", GetToParameterName("BatchHarvestDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            SetFilter(ViewTableName, "BatchHarvestDate", DbType.DateTime, value, "<=",
            "Batch Harvest Date <= " & value.ToShortDateString,
            GetToParameterName("BatchHarvestDate"))
        End Set
    End Property
    ''' <summary>
    ''' Single-date filter on BestBeforeDate; like the other Set methods, it puts no space between
    ''' the label and the operator in the description.
    ''' </summary>
    Public Sub SetBestBeforeDate(ByVal value As Date,
                            ByVal description As String,
                            Optional arithOperator As String = "=")
        SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, arithOperator,
            "Best Before Date" + arithOperator + " " + description, "BestBeforeDate")
    End Sub

    ''' <summary>
    ''' The getter reads the stored BestBeforeDate and ignores the operator argument.
    ''' </summary>
    Public Shadows Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
        Get
            Return GetFilterValue(Of Date)(ViewTableName, "BestBeforeDate")
        End Get
        Set(ByVal value As Date)
            ' The description uses Convert.ToString(value), so it carries the time part as well as
            ' the date, unlike the range descriptions built with ToShortDateString.
            SetFilter(ViewTableName, "BestBeforeDate", DbType.DateTime, value, arithOperator,
                "Best Before Date " + arithOperator + " " + Convert.ToString(value), "BestBeforeDate")
        End Set
    End Property

End Class

End Class
