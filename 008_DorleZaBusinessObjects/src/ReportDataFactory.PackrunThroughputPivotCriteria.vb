' Builds the filter criteria for a packrun throughput components pivot report, exposing each
' filterable column of the report view as typed properties and setter methods. Every member reads
' or writes a filter entry through the inherited FilterArguments helpers, addressed by
' ViewTableName plus a column name, so a single-value property and its plural Ids list for the
' same column work on the same view and column. The _DataSource properties build lookup tables for
' picker controls from model classes and need mSysArgs to be set; without it they yield Nothing.
' StartDateTime also supports a dynamic parameter and separate from/to bounds stored under derived
' parameter names.
Option Explicit On
Option Compare Binary

Imports System
Imports System.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Models

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PackrunThroughputComponentsPivotCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Only PackrunId carries these attributes: a display caption, a key tying it to the
        ''' PackrunId column of vw_PackrunThroughputComponents, a multi-select editor hint and a
        ''' list-filter marker, so renaming the view column means changing the RadPropertyKey string
        ''' as well.
        ''' </summary>
        <System.ComponentModel.DisplayName("Packrun")>
        <RadPropertyKey("vw_PackrunThroughputComponents", "PackrunId")>
        <System.ComponentModel.DataAnnotations.UIHint("MultiSelectPackruns")>
        <RadListFilter(True, 0)>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                ' The arithOperator argument plays no part when reading: the stored value comes
                ' back whatever operator it was saved with, and 0 is returned when no PackrunId
                ' filter exists, so a filter on id 0 cannot be told apart from no filter.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Stores one Int32 value on the PackrunId column with the given operator and a
                ' readable caption; for example PackrunId(">") = 12 records the caption "Packrun >
                ' 12", and the last argument uses the column name as the parameter name.
                SetFilter(ViewTableName, "PackrunId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property
        ''' <summary>
        ''' Lookup rows for the packrun picker, fetched afresh on every read by a new Packrun model
        ''' built from mSysArgs, so binding code that reads it repeatedly repeats the fetch each
        ''' time.
        ''' </summary>
        Public ReadOnly Property Packrun_DataSource As DataTable
            Get
                ' Without mSysArgs no model can be constructed, so the property yields Nothing
                ' rather than an empty table, and binding code must allow for that.
                If mSysArgs Is Nothing Then Return Nothing
                Return New Packrun(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Presents the PackrunId filter as a list whatever shape it was stored in, so a
        ''' multi-select control can read both a single id set through PackrunId and a list set
        ''' through PackrunIds or SetPackrunIds.
        ''' </summary>
        Public Property PackrunIds As List(Of Object)
            Get
                Dim criteria As FilterParameter = GetFilterParameter(ViewTableName, "PackrunId")
                ' No filter on the column gives an empty list rather than Nothing, so callers can
                ' iterate without a null check.
                If (criteria Is Nothing) Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' A list value is copied element by element; a scalar becomes a one-item list, so
                ' a stored 12 yields {12}. A stored Nothing is not an IList and therefore also
                ' becomes a one-item list, holding Nothing.
                If (TypeOf criteria.FieldValue Is IList) Then
                    For Each fValue As Object In DirectCast(criteria.FieldValue, IList)
                        result.Add(fValue)
                    Next
                Else
                    result.Add(criteria.FieldValue)
                End If
                ' The list is new on each read, so adding or removing items on it changes nothing
                ' until it is assigned back through the setter.
                Return result
            End Get
            Set(ByVal values As List(Of Object))
                ' Writes the whole list with "=" but passes no caption or parameter name, unlike
                ' SetPackrunIds, which also supplies the readable description.
                SetFilter(ViewTableName, "PackrunId", Global.System.Data.DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Sets the packrun list filter together with a caption built from codes, the display codes
        ''' matching values; the two lists are not compared, so differing counts or order raise no
        ''' error and only the caption reflects codes.
        ''' </summary>
        Public Sub SetPackrunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim filterText As String
            If (codes IsNot Nothing) Then
                ' String.Join returns an empty string for an empty list, so an empty codes list
                ' leaves the caption empty just as a null one does; codes {"A1", "B2"} give the
                ' caption "Packrun = (A1, B2)".
                filterText = String.Join(", ", codes)
                If (Len(filterText) > 0) Then
                    filterText = "Packrun = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            ' Same view and column as the PackrunIds setter, but here with an explicit caption and
            ' the column name as parameter name.
            SetFilter(ViewTableName, "PackrunId", Global.System.Data.DbType.Int32, values, "=", filterText, "PackrunId")
        End Sub
        ''' <summary>
        ''' Single-value form that takes the caption from the caller's description, such as a type
        ''' name, instead of from the numeric id as the ThroughputTypeId property setter does.
        ''' </summary>
        Public Sub SetThroughputTypeId(ByVal value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ThroughputTypeId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Throughput Type" & arithOperator & " " & description, "ThroughputTypeId")
        End Sub
        ''' <summary>
        ''' Same pattern as PackrunId: the getter takes no account of arithOperator and returns 0
        ''' when ThroughputTypeId is unfiltered.
        ''' </summary>
        Public Property ThroughputTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ThroughputTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                ' For ThroughputTypeId(">=") = 5 the caption becomes "Throughput Type >= 5", built
                ' from the id rather than a name.
                SetFilter(ViewTableName, "ThroughputTypeId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Throughput Type " & arithOperator & " " & Convert.ToString(value), "ThroughputTypeId")
            End Set
        End Property
        ''' <summary>
        ''' Fresh ThroughputType lookup table on every read; Nothing while mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property ThroughputType_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New ThroughputType(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Same list-normalising logic as PackrunIds: empty list when unfiltered, copied elements
        ''' for a list value, one item for a scalar.
        ''' </summary>
        Public Property ThroughputTypeIds As List(Of Object)
            Get
                Dim criteria As FilterParameter = GetFilterParameter(ViewTableName, "ThroughputTypeId")
                If (criteria Is Nothing) Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If (TypeOf criteria.FieldValue Is IList) Then
                    For Each fValue As Object In DirectCast(criteria.FieldValue, IList)
                        result.Add(fValue)
                    Next
                Else
                    result.Add(criteria.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "ThroughputTypeId", Global.System.Data.DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Caption example: codes {"Bulk", "Export"} give "Throughput Type = (Bulk, Export)", while
        ''' values go to the filter unchanged.
        ''' </summary>
        Public Sub SetThroughputTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim filterText As String
            If (codes IsNot Nothing) Then
                filterText = String.Join(", ", codes)
                If (Len(filterText) > 0) Then
                    filterText = "Throughput Type = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            SetFilter(ViewTableName, "ThroughputTypeId", Global.System.Data.DbType.Int32, values, "=", filterText, "ThroughputTypeId")
        End Sub
        ''' <summary>
        ''' Caption comes from description rather than the id; the operator defaults to "=".
        ''' </summary>
        Public Sub SetThroughputComponentId(ByVal value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ThroughputComponentId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Throughput Component" & arithOperator & " " & description, "ThroughputComponentId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no ThroughputComponentId filter exists, whatever operator argument is
        ''' passed.
        ''' </summary>
        Public Property ThroughputComponentId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ThroughputComponentId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ThroughputComponentId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Throughput Component " & arithOperator & " " & Convert.ToString(value), "ThroughputComponentId")
            End Set
        End Property
        ''' <summary>
        ''' Lookup rows for the throughput component picker, built by a new ThroughputComponent
        ''' model each read.
        ''' </summary>
        Public ReadOnly Property ThroughputComponent_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New ThroughputComponent(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Wraps the ThroughputComponentId filter as a fresh list; changes to it take effect only
        ''' when assigned back.
        ''' </summary>
        Public Property ThroughputComponentIds As List(Of Object)
            Get
                Dim criteria As FilterParameter = GetFilterParameter(ViewTableName, "ThroughputComponentId")
                If (criteria Is Nothing) Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If (TypeOf criteria.FieldValue Is IList) Then
                    For Each fValue As Object In DirectCast(criteria.FieldValue, IList)
                        result.Add(fValue)
                    Next
                Else
                    result.Add(criteria.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "ThroughputComponentId", Global.System.Data.DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' An empty or null codes list leaves the caption empty, but the values still become the
        ''' filter.
        ''' </summary>
        Public Sub SetThroughputComponentIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim filterText As String
            If (codes IsNot Nothing) Then
                filterText = String.Join(", ", codes)
                If (Len(filterText) > 0) Then
                    filterText = "Throughput Component = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            SetFilter(ViewTableName, "ThroughputComponentId", Global.System.Data.DbType.Int32, values, "=", filterText, "ThroughputComponentId")
        End Sub
        ''' <summary>
        ''' Caption uses the caller's description, such as the charge type name, instead of the
        ''' numeric id.
        ''' </summary>
        Public Sub SetPackrunChargeTypeId(ByVal value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunChargeTypeId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Packrun Charge Type" & arithOperator & " " & description, "PackrunChargeTypeId")
        End Sub
        ''' <summary>
        ''' Getter returns 0 when unfiltered; 0 therefore doubles as "no charge type filter".
        ''' </summary>
        Public Property PackrunChargeTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackrunChargeTypeId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Packrun Charge Type " & arithOperator & " " & Convert.ToString(value), "PackrunChargeTypeId")
            End Set
        End Property
        ''' <summary>
        ''' Picker data for charge types; Nothing when mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property PackrunChargeType_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New PackrunChargeType(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Same normalisation as the other Ids properties, applied to PackrunChargeTypeId.
        ''' </summary>
        Public Property PackrunChargeTypeIds As List(Of Object)
            Get
                Dim criteria As FilterParameter = GetFilterParameter(ViewTableName, "PackrunChargeTypeId")
                If (criteria Is Nothing) Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If (TypeOf criteria.FieldValue Is IList) Then
                    For Each fValue As Object In DirectCast(criteria.FieldValue, IList)
                        result.Add(fValue)
                    Next
                Else
                    result.Add(criteria.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "PackrunChargeTypeId", Global.System.Data.DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"Std"} give the caption "Packrun Charge Type = (Std)"; the ids in values are
        ''' stored as given.
        ''' </summary>
        Public Sub SetPackrunChargeTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim filterText As String
            If (codes IsNot Nothing) Then
                filterText = String.Join(", ", codes)
                If (Len(filterText) > 0) Then
                    filterText = "Packrun Charge Type = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            SetFilter(ViewTableName, "PackrunChargeTypeId", Global.System.Data.DbType.Int32, values, "=", filterText, "PackrunChargeTypeId")
        End Sub
        ''' <summary>
        ''' Product filter set with a caller-supplied caption, default operator "=".
        ''' </summary>
        Public Sub SetProductId(ByVal value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Product" & arithOperator & " " & description, "ProductId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no ProductId filter is present.
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProductId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property
        ''' <summary>
        ''' Product lookup rows, fetched anew on each read through a new Product model.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Product(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' A scalar ProductId filter comes back as a one-item list, a list filter as a copy of its
        ''' elements.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim criteria As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
                If (criteria Is Nothing) Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If (TypeOf criteria.FieldValue Is IList) Then
                    For Each fValue As Object In DirectCast(criteria.FieldValue, IList)
                        result.Add(fValue)
                    Next
                Else
                    result.Add(criteria.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "ProductId", Global.System.Data.DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Product = (...)" from codes only when the joined text is non-empty.
        ''' </summary>
        Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim filterText As String
            If (codes IsNot Nothing) Then
                filterText = String.Join(", ", codes)
                If (Len(filterText) > 0) Then
                    filterText = "Product = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            SetFilter(ViewTableName, "ProductId", Global.System.Data.DbType.Int32, values, "=", filterText, "ProductId")
        End Sub
        ''' <summary>
        ''' Produce filter set with a caller-supplied caption.
        ''' </summary>
        Public Sub SetProduceId(ByVal value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no ProduceId filter is present.
        ''' </summary>
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProduceId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property
        ''' <summary>
        ''' Produce lookup rows; Nothing while mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Produce(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Empty list when unfiltered, never Nothing.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim criteria As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
                If (criteria Is Nothing) Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If (TypeOf criteria.FieldValue Is IList) Then
                    For Each fValue As Object In DirectCast(criteria.FieldValue, IList)
                        result.Add(fValue)
                    Next
                Else
                    result.Add(criteria.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "ProduceId", Global.System.Data.DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes and values are independent inputs: codes shape only the caption, values the
        ''' filter.
        ''' </summary>
        Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim filterText As String
            If (codes IsNot Nothing) Then
                filterText = String.Join(", ", codes)
                If (Len(filterText) > 0) Then
                    filterText = "Produce = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            SetFilter(ViewTableName, "ProduceId", Global.System.Data.DbType.Int32, values, "=", filterText, "ProduceId")
        End Sub
        ''' <summary>
        ''' Variety filter with the caption taken from description.
        ''' </summary>
        Public Sub SetVarietyId(ByVal value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no VarietyId filter is present.
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "VarietyId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property
        ''' <summary>
        ''' Variety lookup rows from a new Variety model on each read.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Variety(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Same list normalisation as the other Ids properties, for VarietyId.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim criteria As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
                If (criteria Is Nothing) Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If (TypeOf criteria.FieldValue Is IList) Then
                    For Each fValue As Object In DirectCast(criteria.FieldValue, IList)
                        result.Add(fValue)
                    Next
                Else
                    result.Add(criteria.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "VarietyId", Global.System.Data.DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Caption example: codes {"V1", "V2"} give "Variety = (V1, V2)".
        ''' </summary>
        Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim filterText As String
            If (codes IsNot Nothing) Then
                filterText = String.Join(", ", codes)
                If (Len(filterText) > 0) Then
                    filterText = "Variety = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            SetFilter(ViewTableName, "VarietyId", Global.System.Data.DbType.Int32, values, "=", filterText, "VarietyId")
        End Sub
        ''' <summary>
        ''' Grade filter with the caption taken from description.
        ''' </summary>
        Public Sub SetGradeId(ByVal value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Grade" & arithOperator & " " & description, "GradeId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no GradeId filter is present.
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "GradeId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property
        ''' <summary>
        ''' Grade lookup rows; Nothing while mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Grade(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' A fresh list on each read, built from either a scalar or a list filter value.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim criteria As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")
                If (criteria Is Nothing) Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If (TypeOf criteria.FieldValue Is IList) Then
                    For Each fValue As Object In DirectCast(criteria.FieldValue, IList)
                        result.Add(fValue)
                    Next
                Else
                    result.Add(criteria.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "GradeId", Global.System.Data.DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' An empty caption results when codes is null or joins to an empty string.
        ''' </summary>
        Public Sub SetGradeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim filterText As String
            If (codes IsNot Nothing) Then
                filterText = String.Join(", ", codes)
                If (Len(filterText) > 0) Then
                    filterText = "Grade = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            SetFilter(ViewTableName, "GradeId", Global.System.Data.DbType.Int32, values, "=", filterText, "GradeId")
        End Sub
        ''' <summary>
        ''' Facility has single and list forms here but no _DataSource property, so a facility
        ''' picker gets its rows from elsewhere.
        ''' </summary>
        Public Sub SetFacilityId(ByVal value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "FacilityId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Facility" & arithOperator & " " & description, "FacilityId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no FacilityId filter is present.
        ''' </summary>
        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "FacilityId", Global.System.Data.DbType.Int32, value, arithOperator,
                      "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
            End Set
        End Property
        ''' <summary>
        ''' Same list normalisation as the other Ids properties, for FacilityId.
        ''' </summary>
        Public Property FacilityIds As List(Of Object)
            Get
                Dim criteria As FilterParameter = GetFilterParameter(ViewTableName, "FacilityId")
                If (criteria Is Nothing) Then Return New List(Of Object)
                Dim result As New List(Of Object)
                If (TypeOf criteria.FieldValue Is IList) Then
                    For Each fValue As Object In DirectCast(criteria.FieldValue, IList)
                        result.Add(fValue)
                    Next
                Else
                    result.Add(criteria.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "FacilityId", Global.System.Data.DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Caption example: codes {"F1"} give "Facility = (F1)".
        ''' </summary>
        Public Sub SetFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim filterText As String
            If (codes IsNot Nothing) Then
                filterText = String.Join(", ", codes)
                If (Len(filterText) > 0) Then
                    filterText = "Facility = (" & filterText & ")"
                End If
            Else
                filterText = String.Empty
            End If
            SetFilter(ViewTableName, "FacilityId", Global.System.Data.DbType.Int32, values, "=", filterText, "FacilityId")
        End Sub
        ''' <summary>
        ''' PackrunCode is a String filter with no list form, so only one code with one operator can
        ''' be set through these members.
        ''' </summary>
        Public Sub SetPackrunCode(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunCode", Global.System.Data.DbType.String, value, arithOperator,
                      "Packrun Code" & arithOperator & " " & description, "PackrunCode")
        End Sub
        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is returned when no PackrunCode filter exists, so an empty code
                ' cannot be told apart from no filter.
                Return GetFilterValue(Of String)(ViewTableName, "PackrunCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackrunCode", Global.System.Data.DbType.String, value, arithOperator,
                      "Packrun Code " & arithOperator & " " & Convert.ToString(value), "PackrunCode")
            End Set
        End Property

        ''' <summary>
        ''' Stores a DateTime comparison on StartDateTime under the plain column name as parameter
        ''' name, which differs from the names the from/to bound members use.
        ''' </summary>
        Public Sub SetStartDateTime(ByVal value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "StartDateTime", Global.System.Data.DbType.DateTime, value, arithOperator,
                      "Start Date Time" & arithOperator & " " & description, "StartDateTime")
        End Sub
        Public Property StartDateTime(Optional arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the default here, whereas FromStartDateTime and ToStartDateTime
                ' default to Constants.EmptyDateValue, so checks for "unset" must use the sentinel
                ' of the member being read.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date gives the full date and time in the current culture,
                ' whereas the range members caption with ToShortDateString only.
                SetFilter(ViewTableName, "StartDateTime", Global.System.Data.DbType.DateTime, value, arithOperator,
                      "Start Date Time " & arithOperator & " " & Convert.ToString(value), "StartDateTime")
            End Set
        End Property
        ''' <summary>
        ''' True when StartDateTime has a dynamic parameter, as recorded through
        ''' StartDateTimeDynamicParameterTypeID, instead of only fixed dates.
        ''' </summary>
        Public Function HasDynamicStartDateTime() As Boolean
            Return HasDynamicParameter(ViewTableName, "StartDateTime")
        End Function
        Public Property StartDateTimeDynamicParameterTypeID As String
            Get
                Dim dynamicFilter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "StartDateTime")
                ' An absent dynamic filter reads as String.Empty, so an empty string means no
                ' dynamic parameter.
                If (dynamicFilter Is Nothing) Then Return String.Empty
                Return dynamicFilter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Records the type id as a dynamic filter on StartDateTime with DateTime typing
                ' and the column name as parameter name.
                SetDynamicFilter(ViewTableName, "StartDateTime", Global.System.Data.DbType.DateTime, value, "StartDateTime")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call through SetDateRange, each with its own caption, such as
        ''' "Start Date Time &gt;= " followed by the short date; fromDate is not checked to be
        ''' before toDate.
        ''' </summary>
        Public Sub SetStartDateTimeDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "StartDateTime", fromDate, toDate, "Start Date Time >= " & fromDate.ToShortDateString, "Start Date Time <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound of a StartDateTime range, kept under the name from GetFromParameterName so
        ''' it is stored apart from the upper bound on the same column.
        ''' </summary>
        Public Property FromStartDateTime As Date
            Get
                ' This overload reads the entry with the from parameter name, giving
                ' Constants.EmptyDateValue when no lower bound is set.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", GetFromParameterName("StartDateTime"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always uses ">=" and a short-date caption, so any time of day in value is not
                ' shown in the caption.
                SetFilter(ViewTableName, "StartDateTime", Global.System.Data.DbType.DateTime, value, ">=", "Start Date Time >= " & value.ToShortDateString, GetFromParameterName("StartDateTime"))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound of the StartDateTime range, stored under the name from GetToParameterName.
        ''' </summary>
        Public Property ToStartDateTime As Date
            Get
                ' Reads only the upper bound; Constants.EmptyDateValue when none is set.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", GetToParameterName("StartDateTime"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always uses "<=", so the bound includes value itself.
                SetFilter(ViewTableName, "StartDateTime", Global.System.Data.DbType.DateTime, value, "<=", "Start Date Time <= " & value.ToShortDateString, GetToParameterName("StartDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Filters on the charge type's description text rather than its id, with the caption built
        ''' from the caller's description and the operator defaulting to "=".
        ''' </summary>
        Public Sub SetPackrunChargeTypeDescription(ByVal value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunChargeTypeDescription", Global.System.Data.DbType.String, value, arithOperator,
                      "Packrun Charge Type Description" & arithOperator & " " & description, "PackrunChargeTypeDescription")
        End Sub

    End Class

End Class
