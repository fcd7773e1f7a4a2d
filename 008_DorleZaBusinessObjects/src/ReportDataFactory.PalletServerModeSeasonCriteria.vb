' Provides typed accessors on a nested criteria class for a pallet report. Each accessor reads or
' writes one filter entry in the FilterArguments base, keyed by ViewTableName plus a field name.
' Setters pass the base a DbType, a comparison operator, a readable description and a parameter
' name, so one stored entry can serve both as a query parameter and as text shown to the user.
' Getters read the same keys back with a fallback that depends on the type. Date fields add
' dynamic-parameter and from/to range forms, and several Id fields add list forms that share the
' key of their single-value counterpart.
Imports Torvovia.ApplicationShared
Imports Torvovia.Core
Imports Torvovia.GeneralClasses
Imports Torvovia.Interfaces
Imports Torvovia.MessageHandling
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports System.Data
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.FreshPlatformApiCommunication
Imports System.Net.Http.Headers

Partial Public Class ReportDataFactory
    Implements IReportDataFactory


    Partial Public Class PalletReportServerModeCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Only the setter uses the optional operator; the getter ignores it and falls back to
        ''' Date.MinValue. For example, PickDateEnd("&gt;") = d stores operator "&gt;" with the
        ''' description "Pick Date End &gt; " followed by Convert.ToString(d), which is the full
        ''' date and time in the current culture.
        ''' </summary>
        Public Property PickDateEnd(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PickDateEnd", Date.MinValue)
            End Get
            Set(value As Date)
                ' The last argument is the parameter name, and here it equals the field key.
                ' FromPickDateEnd and ToPickDateEnd instead use names from GetFromParameterName
                ' and GetToParameterName, so the plain form and the bounded forms are stored under
                ' different parameter names on the same field.
                Me.SetFilter(ViewTableName, "PickDateEnd", System.Data.DbType.DateTime, value, arithOperator, "Pick Date End " & arithOperator & " " & Convert.ToString(value), "PickDateEnd")
            End Set
        End Property

        ''' <summary>
        ''' Asks the base whether a dynamic parameter is held for the PickDateEnd field, which is
        ''' the kind of entry PickDateEndDynamicParameterTypeID writes.
        ''' </summary>
        Public Function HasDynamicPickDateEnd() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "PickDateEnd")
        End Function

        Public Property PickDateEndDynamicParameterTypeID() As String
            Get
                ' The getter returns String.Empty, not Nothing, when no dynamic parameter exists.
                ' Callers can therefore test the result with a plain empty-string check.
                Dim param As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "PickDateEnd")
                If param Is Nothing Then
                    Return String.Empty
                Else
                    Return param.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' The type ID is stored as a dynamic filter typed DateTime. The getter above
                ' returns the same value later through DynamicParameterTypeID.
                Me.SetDynamicFilter(ViewTableName, "PickDateEnd", System.Data.DbType.DateTime, value, "PickDateEnd")
            End Set
        End Property

        Public Sub SetPickDateEndDateRange(fromDate As Date, toDate As Date)
            ' Sets both bounds in one base call. The two descriptions use ToShortDateString, so
            ' they show only the date in the current culture's short format. The single-value
            ' setter uses Convert.ToString, which includes the time.
            Me.SetDateRange(ViewTableName, "PickDateEnd", fromDate, toDate, "Pick Date End >= " & fromDate.ToShortDateString(), "Pick Date End <= " & toDate.ToShortDateString())
        End Sub

        Public Property FromPickDateEnd() As Date
            Get
                ' The lower bound's getter falls back to Constants.EmptyDateValue, not to the
                ' Date.MinValue used by the PickDateEnd getter. Emptiness checks on the bounds
                ' must therefore compare against that constant.
                Return Me.GetFilterValue(Of Date)(ReportDataFactory.PalletReportServerModeCriteriaArguments.ViewTableName, "PickDateEnd", MyBase.GetFromParameterName("PickDateEnd"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Always stores ">=" whatever the caller intends, and ToPickDateEnd always stores
                ' "<=". Together they form a range that includes both ends.
                Me.SetFilter(ReportDataFactory.PalletReportServerModeCriteriaArguments.ViewTableName, "PickDateEnd", System.Data.DbType.DateTime, value, ">=", "Pick Date End >= " & value.ToShortDateString(), MyBase.GetFromParameterName("PickDateEnd"))
            End Set
        End Property

        Public Property ToPickDateEnd() As Date
            Get
                ' The upper-bound getter has the same Constants.EmptyDateValue fallback as the
                ' lower bound, read from the parameter name that GetToParameterName builds.
                Return Me.GetFilterValue(Of Date)(ReportDataFactory.PalletReportServerModeCriteriaArguments.ViewTableName, "PickDateEnd", MyBase.GetToParameterName("PickDateEnd"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ReportDataFactory.PalletReportServerModeCriteriaArguments.ViewTableName, "PickDateEnd", System.Data.DbType.DateTime, value, "<=", "Pick Date End <= " & value.ToShortDateString(), MyBase.GetToParameterName("PickDateEnd"))
            End Set
        End Property

        ''' <summary>
        ''' The Set form lets the caller supply the description text instead of the raw value, for
        ''' example a readable label for an integer code. The text is the field label, then the
        ''' operator, then a space, then the description.
        ''' </summary>
        Public Sub SetHarvestEventCode(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "HarvestEventCode", System.Data.DbType.Int32, value, arithOperator, "Harvest Event Code" & arithOperator & " " & description, "HarvestEventCode")
        End Sub

        Public Property HarvestEventCode(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback passed to GetFilterValue, so a stored value of 0 reads back
                ' the same as the fallback.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "HarvestEventCode", 0)
            End Get
            Set(value As Integer)
                ' Setting HarvestEventCode(">=") = 5 stores 5 as Int32 with the description
                ' "Harvest Event Code >= 5" under the parameter name "HarvestEventCode".
                Me.SetFilter(ViewTableName, "HarvestEventCode", System.Data.DbType.Int32, value, arithOperator, "Harvest Event Code " & arithOperator & " " & Convert.ToString(value), "HarvestEventCode")
            End Set
        End Property

        Public Sub SetReceiptedDate(value As Date, description As String, Optional arithOperator As String = "=")
            ' Same pattern as SetHarvestEventCode, typed DateTime. The description comes from the
            ' caller, not from formatting the date.
            Me.SetFilter(ViewTableName, "ReceiptedDate", System.Data.DbType.DateTime, value, arithOperator, "Receipted Date" & arithOperator & " " & description, "ReceiptedDate")
        End Sub

        Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
            Get
                ' Like PickDateEnd, the getter ignores the operator argument and falls back to
                ' Date.MinValue.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", Date.MinValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "ReceiptedDate", System.Data.DbType.DateTime, value, arithOperator, "Receipted Date " & arithOperator & " " & Convert.ToString(value), "ReceiptedDate")
            End Set
        End Property

        Public Function HasDynamicReceiptedDate() As Boolean
            ' True only when ReceiptedDateDynamicParameterTypeID has placed a dynamic parameter on
            ' the ReceiptedDate field.
            Return Me.HasDynamicParameter(ViewTableName, "ReceiptedDate")
        End Function

        Public Property ReceiptedDateDynamicParameterTypeID() As String
            Get
                Dim param As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "ReceiptedDate")
                ' A missing dynamic parameter gives String.Empty, matching
                ' PickDateEndDynamicParameterTypeID.
                If param Is Nothing Then
                    Return String.Empty
                Else
                    Return param.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "ReceiptedDate", System.Data.DbType.DateTime, value, "ReceiptedDate")
            End Set
        End Property

        Public Sub SetReceiptedDateDateRange(fromDate As Date, toDate As Date)
            ' Writes both ReceiptedDate bounds at once, with short-date descriptions. This gives
            ' the same result as setting FromReceiptedDate and ToReceiptedDate separately only as
            ' far as SetDateRange uses the same parameter names.
            Me.SetDateRange(ViewTableName, "ReceiptedDate", fromDate, toDate, "Receipted Date >= " & fromDate.ToShortDateString(), "Receipted Date <= " & toDate.ToShortDateString())
        End Sub

        Public Property FromReceiptedDate() As Date
            Get
                ' Falls back to Constants.EmptyDateValue. The parameter name comes from
                ' GetFromParameterName, so it is kept apart from the single-value ReceiptedDate
                ' entry.
                Return Me.GetFilterValue(Of Date)(ReportDataFactory.PalletReportServerModeCriteriaArguments.ViewTableName, "ReceiptedDate", MyBase.GetFromParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at ">=". For example, a value whose short date reads 1/3
                ' yields the description "Receipted Date >= 1/3" in a culture that formats short
                ' dates that way.
                Me.SetFilter(ReportDataFactory.PalletReportServerModeCriteriaArguments.ViewTableName, "ReceiptedDate", System.Data.DbType.DateTime, value, ">=", "Receipted Date >= " & value.ToShortDateString(), MyBase.GetFromParameterName("ReceiptedDate"))
            End Set
        End Property

        Public Property ToReceiptedDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ReportDataFactory.PalletReportServerModeCriteriaArguments.ViewTableName, "ReceiptedDate", MyBase.GetToParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at "<=", the counterpart of FromReceiptedDate, under the
                ' name from GetToParameterName.
                Me.SetFilter(ReportDataFactory.PalletReportServerModeCriteriaArguments.ViewTableName, "ReceiptedDate", System.Data.DbType.DateTime, value, "<=", "Receipted Date <= " & value.ToShortDateString(), MyBase.GetToParameterName("ReceiptedDate"))
            End Set
        End Property

        Public Sub SetPackjobMarketCode(value As String, description As String, Optional arithOperator As String = "=")
            ' String fields use DbType.AnsiString, so their values go out as non-Unicode string
            ' parameters.
            Me.SetFilter(ViewTableName, "PackjobMarketCode", System.Data.DbType.AnsiString, value, arithOperator, "Packjob Market Code" & arithOperator & " " & description, "PackjobMarketCode")
        End Sub

        Public Property PackjobMarketCode(Optional arithOperator As String = "=") As String
            Get
                ' String getters fall back to String.Empty, so an unset code and a code stored as
                ' an empty string read back the same.
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackjobMarketCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackjobMarketCode", System.Data.DbType.AnsiString, value, arithOperator, "Packjob Market Code " & arithOperator & " " & Convert.ToString(value), "PackjobMarketCode")
            End Set
        End Property

        Public Sub SetPackjobMarketDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' Same string pattern as SetPackjobMarketCode, applied to the PackjobMarketDescription
            ' field.
            Me.SetFilter(ViewTableName, "PackjobMarketDescription", System.Data.DbType.AnsiString, value, arithOperator, "Packjob Market Description" & arithOperator & " " & description, "PackjobMarketDescription")
        End Sub

        Public Property PackjobMarketDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackjobMarketDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackjobMarketDescription", System.Data.DbType.AnsiString, value, arithOperator, "Packjob Market Description " & arithOperator & " " & Convert.ToString(value), "PackjobMarketDescription")
            End Set
        End Property

        Public Sub SetPayrollSeasonId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The description label is "Payroll Season", not the field key, so displayed text and
            ' stored key differ.
            Me.SetFilter(ViewTableName, "PayrollSeasonId", System.Data.DbType.Int32, value, arithOperator, "Payroll Season" & arithOperator & " " & description, "PayrollSeasonId")
        End Sub

        Public Property PayrollSeasonId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads the same "PayrollSeasonId" entry that PayrollSeasonIds reads, so a list
                ' stored through the list form also comes through here, converted by
                ' GetFilterValue.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PayrollSeasonId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PayrollSeasonId", System.Data.DbType.Int32, value, arithOperator, "Payroll Season " & arithOperator & " " & Convert.ToString(value), "PayrollSeasonId")
            End Set
        End Property

        ''' <summary>
        ''' A list view of the PayrollSeasonId filter. It shares its field key with the single-value
        ''' accessors, so a value set through PayrollSeasonId comes back here as a list with one
        ''' item.
        ''' </summary>
        Public Property PayrollSeasonIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "PayrollSeasonId")
                ' With no filter stored, the getter returns a new empty list rather than Nothing,
                ' so callers can iterate without a null check.
                If filterParam Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                End If
                ' Items are copied into a fresh list, so adding to or removing from the returned
                ' list leaves the stored filter value unchanged.
                Dim result As New System.Collections.Generic.List(Of Object)
                ' A stored IList is flattened item by item. Any other value, such as the Integer
                ' written by the single-value setter, is wrapped as the only element.
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(filterParam.FieldValue)
                End If
                Return result
            End Get
            Set(values As System.Collections.Generic.List(Of Object))
                ' Stores the whole list as one value with operator "=". It uses the shorter
                ' SetFilter call that passes no description or parameter name, unlike
                ' SetPayrollSeasonIds.
                Me.SetFilter(ViewTableName, "PayrollSeasonId", System.Data.DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores the same list as the PayrollSeasonIds setter and builds display text from a
        ''' parallel list of codes. For example, codes {"S1", "S2"} give "Payroll Season = (S1,
        ''' S2)".
        ''' </summary>
        Public Sub SetPayrollSeasonIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            Dim s As String
            ' When codes is Nothing, the description is String.Empty while the values are still
            ' stored.
            If codes IsNot Nothing
                s = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, and the Len check leaves it empty
                ' instead of producing "Payroll Season = ()".
                If Len(s) > 0 Then
                    s = "Payroll Season = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            
            Me.SetFilter(ViewTableName, "PayrollSeasonId", System.Data.DbType.Int32, values, "=", s, "PayrollSeasonId")
        End Sub

        Public Sub SetPayrollSeasonCode(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the season code text as AnsiString. It is separate from the
            ' PayrollSeasonId entry, so both can be set at once.
            Me.SetFilter(ViewTableName, "PayrollSeasonCode", System.Data.DbType.AnsiString, value, arithOperator, "Payroll Season Code" & arithOperator & " " & description, "PayrollSeasonCode")
        End Sub

        Public Property PayrollSeasonCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PayrollSeasonCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PayrollSeasonCode", System.Data.DbType.AnsiString, value, arithOperator, "Payroll Season Code " & arithOperator & " " & Convert.ToString(value), "PayrollSeasonCode")
            End Set
        End Property

        Public Sub SetPickerGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Integer single-value form of the PickerGroupId filter. It shares its key with
            ' PickerGroupIds and SetPickerGroupIds.
            Me.SetFilter(ViewTableName, "PickerGroupId", System.Data.DbType.Int32, value, arithOperator, "Picker Group" & arithOperator & " " & description, "PickerGroupId")
        End Sub

        Public Property PickerGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PickerGroupId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PickerGroupId", System.Data.DbType.Int32, value, arithOperator, "Picker Group " & arithOperator & " " & Convert.ToString(value), "PickerGroupId")
            End Set
        End Property

        ''' <summary>
        ''' Works like PayrollSeasonIds: it returns a copied list, an empty list when nothing is
        ''' stored, and wraps a single stored value in a list.
        ''' </summary>
        Public Property PickerGroupIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "PickerGroupId")
                If filterParam Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                End If
                Dim result As New System.Collections.Generic.List(Of Object)
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(filterParam.FieldValue)
                End If
                Return result
            End Get
            Set(values As System.Collections.Generic.List(Of Object))
                ' Stores the list without description text. Use SetPickerGroupIds when the filter
                ' needs a readable summary.
                Me.SetFilter(ViewTableName, "PickerGroupId", System.Data.DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Joins the codes with ", " and wraps them as "Picker Group = (...)". When codes is
        ''' Nothing or empty, the description is String.Empty.
        ''' </summary>
        Public Sub SetPickerGroupIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            Dim s As String
            If codes IsNot Nothing
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    s = "Picker Group = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            
            Me.SetFilter(ViewTableName, "PickerGroupId", System.Data.DbType.Int32, values, "=", s, "PickerGroupId")
        End Sub

        Public Sub SetPickerGroupCode(value As String, description As String, Optional arithOperator As String = "=")
            ' String filter on the group code. It is stored independently of the PickerGroupId
            ' entry.
            Me.SetFilter(ViewTableName, "PickerGroupCode", System.Data.DbType.AnsiString, value, arithOperator, "Picker Group Code" & arithOperator & " " & description, "PickerGroupCode")
        End Sub

        Public Property PickerGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PickerGroupCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PickerGroupCode", System.Data.DbType.AnsiString, value, arithOperator, "Picker Group Code " & arithOperator & " " & Convert.ToString(value), "PickerGroupCode")
            End Set
        End Property

        Public Sub SetPickerGroupDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' String filter on the group description field, using the caller's description text.
            Me.SetFilter(ViewTableName, "PickerGroupDescription", System.Data.DbType.AnsiString, value, arithOperator, "Picker Group Description" & arithOperator & " " & description, "PickerGroupDescription")
        End Sub

        Public Property PickerGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PickerGroupDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PickerGroupDescription", System.Data.DbType.AnsiString, value, arithOperator, "Picker Group Description " & arithOperator & " " & Convert.ToString(value), "PickerGroupDescription")
            End Set
        End Property

        Public Sub SetGraderCode(value As String, description As String, Optional arithOperator As String = "=")
            ' String filter on GraderCode, stored as AnsiString with the caller's description.
            Me.SetFilter(ViewTableName, "GraderCode", System.Data.DbType.AnsiString, value, arithOperator, "Grader Code" & arithOperator & " " & description, "GraderCode")
        End Sub

        Public Property GraderCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "GraderCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "GraderCode", System.Data.DbType.AnsiString, value, arithOperator, "Grader Code " & arithOperator & " " & Convert.ToString(value), "GraderCode")
            End Set
        End Property

        Public Sub SetGraderDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "GraderDescription", System.Data.DbType.AnsiString, value, arithOperator, "Grader Description" & arithOperator & " " & description, "GraderDescription")
        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty, like the other string fields.
        ''' </summary>
        Public Property GraderDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "GraderDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "GraderDescription", System.Data.DbType.AnsiString, value, arithOperator, "Grader Description " & arithOperator & " " & Convert.ToString(value), "GraderDescription")
            End Set
        End Property

        Public Sub SetAreaPlanted(value As Decimal, description As String, Optional arithOperator As String = "=")
            ' Decimal field: the value is sent as DbType.Decimal, and the getter's fallback is 0D.
            Me.SetFilter(ViewTableName, "AreaPlanted", System.Data.DbType.Decimal, value, arithOperator, "Area Planted" & arithOperator & " " & description, "AreaPlanted")
        End Sub

        Public Property AreaPlanted(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "AreaPlanted", 0D)
            End Get
            Set(value As Decimal)
                ' Convert.ToString on a Decimal uses the current culture's decimal separator, so
                ' 1.5 may appear as "1,5" in the description.
                Me.SetFilter(ViewTableName, "AreaPlanted", System.Data.DbType.Decimal, value, arithOperator, "Area Planted " & arithOperator & " " & Convert.ToString(value), "AreaPlanted")
            End Set
        End Property

        Public Sub SetPackMmCount(value As String, description As String, Optional arithOperator As String = "=")
            ' The stored key is "PackMMCount" with capital MM, unlike the member name. Anything
            ' reading this filter by key must use that spelling.
            Me.SetFilter(ViewTableName, "PackMMCount", System.Data.DbType.AnsiString, value, arithOperator, "Pack MMCount" & arithOperator & " " & description, "PackMMCount")
        End Sub

        ''' <summary>
        ''' Although the name suggests a number, the value is a String sent as AnsiString, so
        ''' comparisons with "&gt;" or "&lt;" compare text.
        ''' </summary>
        Public Property PackMmCount(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackMMCount", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackMMCount", System.Data.DbType.AnsiString, value, arithOperator, "Pack MMCount " & arithOperator & " " & Convert.ToString(value), "PackMMCount")
            End Set
        End Property

        Public Sub SetMmCount(value As String, description As String, Optional arithOperator As String = "=")
            ' Key "MMCount" is separate from "PackMMCount", so the two counts are filtered
            ' independently.
            Me.SetFilter(ViewTableName, "MMCount", System.Data.DbType.AnsiString, value, arithOperator, "MMCount" & arithOperator & " " & description, "MMCount")
        End Sub

        Public Property MmCount(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "MMCount", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "MMCount", System.Data.DbType.AnsiString, value, arithOperator, "MMCount " & arithOperator & " " & Convert.ToString(value), "MMCount")
            End Set
        End Property

        Public Sub SetPlantingGrowingMethodId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Integer form of the PlantingGrowingMethodId filter. It shares its key with the list
            ' accessors below.
            Me.SetFilter(ViewTableName, "PlantingGrowingMethodId", System.Data.DbType.Int32, value, arithOperator, "Planting Growing Method" & arithOperator & " " & description, "PlantingGrowingMethodId")
        End Sub

        Public Property PlantingGrowingMethodId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PlantingGrowingMethodId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PlantingGrowingMethodId", System.Data.DbType.Int32, value, arithOperator, "Planting Growing Method " & arithOperator & " " & Convert.ToString(value), "PlantingGrowingMethodId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the PlantingGrowingMethodId entry as a list, following the same copy, empty-list
        ''' and wrapping rules as PayrollSeasonIds.
        ''' </summary>
        Public Property PlantingGrowingMethodIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "PlantingGrowingMethodId")
                If filterParam Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                End If
                Dim result As New System.Collections.Generic.List(Of Object)
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(filterParam.FieldValue)
                End If
                Return result
            End Get
            Set(values As System.Collections.Generic.List(Of Object))
                Me.SetFilter(ViewTableName, "PlantingGrowingMethodId", System.Data.DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the description "Planting Growing Method = (...)" from the codes when they join
        ''' to non-empty text, and stores the values list with "=".
        ''' </summary>
        Public Sub SetPlantingGrowingMethodIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            Dim s As String
            If codes IsNot Nothing
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    s = "Planting Growing Method = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            
            Me.SetFilter(ViewTableName, "PlantingGrowingMethodId", System.Data.DbType.Int32, values, "=", s, "PlantingGrowingMethodId")
        End Sub

        Public Sub SetPlantingGrowingMethodCode(value As String, description As String, Optional arithOperator As String = "=")
            ' String filter on the method code, independent of the integer Id entry.
            Me.SetFilter(ViewTableName, "PlantingGrowingMethodCode", System.Data.DbType.AnsiString, value, arithOperator, "Planting Growing Method Code" & arithOperator & " " & description, "PlantingGrowingMethodCode")
        End Sub

        Public Property PlantingGrowingMethodCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PlantingGrowingMethodCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PlantingGrowingMethodCode", System.Data.DbType.AnsiString, value, arithOperator, "Planting Growing Method Code " & arithOperator & " " & Convert.ToString(value), "PlantingGrowingMethodCode")
            End Set
        End Property

        Public Sub SetPlantingGrowingMethodDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' String filter on the method description text.
            Me.SetFilter(ViewTableName, "PlantingGrowingMethodDescription", System.Data.DbType.AnsiString, value, arithOperator, "Planting Growing Method Description" & arithOperator & " " & description, "PlantingGrowingMethodDescription")
        End Sub

        Public Property PlantingGrowingMethodDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PlantingGrowingMethodDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PlantingGrowingMethodDescription", System.Data.DbType.AnsiString, value, arithOperator, "Planting Growing Method Description " & arithOperator & " " & Convert.ToString(value), "PlantingGrowingMethodDescription")
            End Set
        End Property

        Public Sub SetSeasonId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Integer form of SeasonId. It shares its key with SeasonIds and SetSeasonIds, so
            ' whichever form reads the entry sees what the others stored.
            Me.SetFilter(ViewTableName, "SeasonId", System.Data.DbType.Int32, value, arithOperator, "Season" & arithOperator & " " & description, "SeasonId")
        End Sub

        Public Property SeasonId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SeasonId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "SeasonId", System.Data.DbType.Int32, value, arithOperator, "Season " & arithOperator & " " & Convert.ToString(value), "SeasonId")
            End Set
        End Property

        ''' <summary>
        ''' List view of the SeasonId filter, built with the same rules as the other Ids properties:
        ''' a new list each call, and a scalar value wrapped as one item.
        ''' </summary>
        Public Property SeasonIds As System.Collections.Generic.List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "SeasonId")
                If filterParam Is Nothing Then
                    Return New System.Collections.Generic.List(Of Object)
                End If
                Dim result As New System.Collections.Generic.List(Of Object)
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(filterParam.FieldValue)
                End If
                Return result
            End Get
            Set(values As System.Collections.Generic.List(Of Object))
                Me.SetFilter(ViewTableName, "SeasonId", System.Data.DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"A", "B"} with values {1, 2} give the description "Season = (A, B)",
        ''' and the list {1, 2} is stored as one Int32-typed filter value with "=".
        ''' </summary>
        Public Sub SetSeasonIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            Dim s As String
            If codes IsNot Nothing
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    s = "Season = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            
            Me.SetFilter(ViewTableName, "SeasonId", System.Data.DbType.Int32, values, "=", s, "SeasonId")
        End Sub

        Public Sub SetSeasonCode(value As String, description As String, Optional arithOperator As String = "=")
            ' String filter on SeasonCode, separate from the SeasonId entry.
            Me.SetFilter(ViewTableName, "SeasonCode", System.Data.DbType.AnsiString, value, arithOperator, "Season Code" & arithOperator & " " & description, "SeasonCode")
        End Sub

        Public Property SeasonCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SeasonCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SeasonCode", System.Data.DbType.AnsiString, value, arithOperator, "Season Code " & arithOperator & " " & Convert.ToString(value), "SeasonCode")
            End Set
        End Property

        Public Sub SetAlratraSeason(value As String, description As String, Optional arithOperator As String = "=")
            ' Writes the AlratraSeason filter as AnsiString. No matching property is declared
            ' here, so reading it back goes through the base class by the key "AlratraSeason".
            Me.SetFilter(ViewTableName, "AlratraSeason", System.Data.DbType.AnsiString, value, arithOperator, "Alratra Season" & arithOperator & " " & description, "AlratraSeason")
        End Sub

    End Class


End Class
