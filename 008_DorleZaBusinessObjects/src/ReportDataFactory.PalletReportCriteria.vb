' Supplies typed filter criteria for a pallet report built over the vw_PalletReport view.
' PalletReportCriteriaArguments inherits FilterArguments and exposes each report field (packrun,
' season, pick rate, pallet, picker, receipt, status, mixed material and others) as members that
' store and read FilterParameter entries through the base class's SetFilter, GetFilterParameter
' and GetFilterValue. Most fields come in several shapes: a scalar property with an optional
' comparison operator, a SetX method taking a caller-supplied description, and often a list
' property and a SetXIds method for matching any of several ids. The list getters turn whatever is
' stored, a single value or an IList, into a new List(Of Object). The readable description strings
' built here are handed to SetFilter together with each value.
Imports Dapper
Imports DorleZa.BusinessObjects.DespatchBatchStockReportData
Imports DorleZa.Interfaces.BasicData
Imports DorleZa.Interfaces.StockData
Imports DorleZa.Models
Imports DorleZa.Models.SpNames
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Core.SharedConstants

Partial Public Class ReportDataFactory
    Implements IReportDataFactory



#Region " Optimised Pallet Report Criteria "

    Partial Public Class OptimisedPalletReportCriteriaArguments
        Inherits FilterArguments

    End Class

#End Region

#Region " Pallet Report Criteria "

    Partial Public Class PalletReportCriteriaArguments
        Inherits FilterArguments

#Region " General "

        ''' <summary>
        ''' Table key passed to SetFilter and GetFilterValue throughout this class, so the criteria
        ''' are stored against the pallet report view; changing it changes which stored filters
        ''' these members write and read.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PalletReport"
        ''' <summary>
        ''' Creates criteria with nothing set beyond what the base constructor sets up.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' VB runs the parameterless base constructor implicitly before this body, and
        ''' LoadFromBaseArgs then brings in what args holds, so a general FilterArguments set can be
        ''' reused as pallet report criteria.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

#End Region


        Private _IncludeWriteOff As Boolean




        Private _IncludeDespatchData As Boolean


        ''' <summary>
        ''' List view of the AllocatedPackrunId filter. The getter looks the filter up by view and
        ''' field name and copies its value into a fresh list; the setter stores the whole list with
        ''' "=" and no description text, unlike SetAllocatedPackrunIds, which builds one from codes.
        ''' </summary>
        Public Property AllocatedPackrunIds As List(Of Object)
            Get

                Dim Result As List(Of Object)

                ' Get the filter.
                Dim Filter As FilterParameter

                Filter = Me.GetFilterParameter(ViewTableName, "AllocatedPackrunId")

                ' Create the default (empty) list to be returned.
                If Filter Is Nothing Then
                    ' No stored filter gives an empty list, never Nothing, so callers can loop
                    ' over the result without a null check.
                    Result = New List(Of Object)
                Else
                    Dim Value As Object

                    Result = New List(Of Object)

                    ' Is the field value an array of values?
                    If TypeOf Filter.FieldValue Is IList Then

                        ' Populate the list to be returned.
                        For Each element In CType(Filter.FieldValue, IList)
                            ' A stored IList such as {3, 7} is copied element by element into a
                            ' new list {3, 7}; adding to or removing from the returned list does
                            ' not change the stored filter value.
                            Value = element
                            Result.Add(Value)
                        Next

                    Else

                        ' Convert the field value to the desired list.
                        Value = Filter.FieldValue
                        ' A single stored value, such as 5 written by the scalar
                        ' AllocatedPackrunId setter, comes back as the one-element list {5}, so
                        ' list callers see both storage shapes the same way.
                        Result.Add(Value)

                    End If

                End If

                ' Return the list.
                Return Result

            End Get
            Set(value As List(Of Object))

                ' Set the field values.
                Me.SetFilter(ViewTableName, "AllocatedPackrunId", DbType.Int32, value, "=")

            End Set
        End Property

        ''' <summary>
        ''' Scalar view of the same AllocatedPackrunId filter the list members use, so setting one
        ''' replaces what the other reads. The getter ignores arithOperator and passes 0 as the
        ''' default; the setter stores value and operator with a description, e.g. 12 and "&gt;"
        ''' give "Allocated Packrun &gt; 12".
        ''' </summary>
        Public Property AllocatedPackrunId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "AllocatedPackrunId", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "AllocatedPackrunId", DbType.Int32, value, arithOperator, "Allocated Packrun " & arithOperator & " " & Convert.ToString(value), "AllocatedPackrunId")
            End Set
        End Property

        ''' <summary>
        ''' Like the property setter, but the caller supplies the text after the operator, so a code
        ''' can be shown instead of the raw id: value 42 with description "PR-A" gives "Allocated
        ''' Packrun = PR-A" while 42 is what gets stored.
        ''' </summary>
        Public Sub SetAllocatedPackrunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "AllocatedPackrunId", DbType.Int32, value, arithOperator, "Allocated Packrun " & arithOperator & " " & description, "AllocatedPackrunId")
        End Sub

        Public Sub SetAllocatedPackrunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Description As String
            ' codes runs parallel to values and is used only for display: {"A1", "B2"} joins to
            ' "A1, B2" and becomes "Allocated Packrun = (A1, B2)". Nothing, or codes that join to
            ' an empty string, leave the description empty; values is stored with "=" in every
            ' case.
            If codes IsNot Nothing Then
                Description = String.Join(", ", codes)
                If Len(Description) > 0 Then Description = "Allocated Packrun = (" & Description & ")"
            Else
                Description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "AllocatedPackrunId", DbType.Int32, values, "=", Description, "AllocatedPackrunId")

        End Sub

        ''' <summary>
        ''' List view of the SeasonId filter, built the same way as AllocatedPackrunIds: empty list
        ''' when no filter, copied elements for an IList, a one-element list for a single value.
        ''' </summary>
        Public Property SeasonIds As List(Of Object)
            Get

                Dim Result As List(Of Object)

                ' Get the filter.
                Dim Filter As FilterParameter

                ' This lookup passes only the field name, whereas the setter below and the scalar
                ' SeasonId getter pass ViewTableName as well.
                Filter = Me.GetFilterParameter("SeasonId")

                ' Create the default (empty) list to be returned.
                If Filter Is Nothing Then
                    Result = New List(Of Object)
                Else
                    Dim Value As Object

                    Result = New List(Of Object)

                    ' Is the field value an array of values?
                    If TypeOf Filter.FieldValue Is IList Then

                        ' Populate the list to be returned.
                        For Each element In CType(Filter.FieldValue, IList)
                            Value = element
                            Result.Add(Value)
                        Next

                    Else

                        ' Convert the field value to the desired list.
                        Value = Filter.FieldValue
                        Result.Add(Value)

                    End If

                End If

                ' Return the list.
                Return Result

            End Get
            Set(value As List(Of Object))

                ' Set the field values.
                Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, "=")

            End Set
        End Property

        ''' <summary>
        ''' Scalar season filter: the getter returns the stored Int32 with 0 as the default and does
        ''' not use arithOperator; the setter writes e.g. "Season = 2024" as the description for
        ''' 2024 and "=".
        ''' </summary>
        <CLSCompliant(False)>
        Public Property SeasonId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "SeasonId", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season " & arithOperator & " " & Convert.ToString(value), "SeasonId")
            End Set
        End Property

        ''' <summary>
        ''' Stores value under SeasonId with the caller's description text, e.g. id 7 shown as
        ''' "Season = 2023/24", so the shown text need not be the stored id.
        ''' </summary>
        Public Sub SetSeasonId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season " & arithOperator & " " & description, "SeasonId")
        End Sub

        Public Sub SetSeasonIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Description As String
            If codes IsNot Nothing Then
                ' Joined season codes are wrapped as "Season = (...)" only when the join is
                ' non-empty, e.g. {"S1","S2"} gives "Season = (S1, S2)"; an empty or Nothing codes
                ' list leaves the description empty.
                Description = String.Join(", ", codes)
                If Len(Description) > 0 Then Description = "Season = (" & Description & ")"
            Else
                Description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, values, "=", Description, "SeasonId")

        End Sub
        ''' <summary>
        ''' List view of PickRateId; the getter reads by field name only and normalises one value or
        ''' an IList into a new list, and the setter stores the list with "=" under the view.
        ''' </summary>
        Public Property PickRateIds As List(Of Object)
            Get

                Dim Result As List(Of Object)

                ' Get the filter.
                Dim Filter As FilterParameter

                Filter = Me.GetFilterParameter("PickRateId")

                ' Create the default (empty) list to be returned.
                If Filter Is Nothing Then
                    Result = New List(Of Object)
                Else
                    Dim Value As Object

                    Result = New List(Of Object)

                    ' Is the field value an array of values?
                    If TypeOf Filter.FieldValue Is IList Then

                        ' Populate the list to be returned.
                        For Each element In CType(Filter.FieldValue, IList)
                            Value = element
                            Result.Add(Value)
                        Next

                    Else

                        ' Convert the field value to the desired list.
                        Value = Filter.FieldValue
                        Result.Add(Value)

                    End If

                End If

                ' Return the list.
                Return Result

            End Get
            Set(value As List(Of Object))

                ' Set the field values.
                Me.SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, "=")

            End Set
        End Property

        ''' <summary>
        ''' Scalar pick rate filter with 0 as the getter default; for 3 and "&lt;=" the setter
        ''' writes the description "Pick Rate &lt;= 3".
        ''' </summary>
        <CLSCompliant(False)>
        Public Property PickRateId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PickRateId", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, arithOperator, "Pick Rate " & arithOperator & " " & Convert.ToString(value), "PickRateId")
            End Set
        End Property

        ''' <summary>
        ''' Stores a single pick rate id with the caller's description text in place of the number.
        ''' </summary>
        Public Sub SetPickRateId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, arithOperator, "Pick Rate " & arithOperator & " " & description, "PickRateId")
        End Sub


        ''' <summary>
        ''' List view of FieldPackQualityId, read by field name only; no stored filter yields an
        ''' empty list and a single stored value yields a one-element list.
        ''' </summary>
        Public Property FieldPackQualityIds As List(Of Object)
            Get

                Dim Result As List(Of Object)

                ' Get the filter.
                Dim Filter As FilterParameter

                Filter = Me.GetFilterParameter("FieldPackQualityId")

                ' Create the default (empty) list to be returned.
                If Filter Is Nothing Then
                    Result = New List(Of Object)
                Else
                    Dim Value As Object

                    Result = New List(Of Object)

                    ' Is the field value an array of values?
                    If TypeOf Filter.FieldValue Is IList Then

                        ' Populate the list to be returned.
                        For Each element In CType(Filter.FieldValue, IList)
                            Value = element
                            Result.Add(Value)
                        Next

                    Else

                        ' Convert the field value to the desired list.
                        Value = Filter.FieldValue
                        Result.Add(Value)

                    End If

                End If

                ' Return the list.
                Return Result

            End Get
            Set(value As List(Of Object))

                ' Set the field values.
                Me.SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, value, "=")

            End Set
        End Property

        ''' <summary>
        ''' Scalar field pack quality filter; getter default 0, setter description "Field Pack
        ''' Quality = n" for value n and "=".
        ''' </summary>
        <CLSCompliant(False)>
        Public Property FieldPackQualityId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "FieldPackQualityId", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, value, arithOperator, "Field Pack Quality " & arithOperator & " " & Convert.ToString(value), "FieldPackQualityId")
            End Set
        End Property

        ''' <summary>
        ''' Stores a single field pack quality id with a caller-supplied description after the
        ''' operator.
        ''' </summary>
        Public Sub SetFieldPackQualityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, value, arithOperator, "Field Pack Quality " & arithOperator & " " & description, "FieldPackQualityId")
        End Sub

        ''' <summary>
        ''' Stores one pallet id under PalletId, building the description from "Pallet", the
        ''' operator and the caller's text.
        ''' </summary>
        Public Sub SetPalletId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletId", DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, "PalletId")
        End Sub

        ''' <summary>
        ''' Scalar pallet filter sharing the PalletId entry with PalletIds and SetPalletIds, so
        ''' whichever is set last is what all three read; getter default 0.
        ''' </summary>
        <CLSCompliant(False)>
        Public Property PalletId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PalletId", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "PalletId", DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & Convert.ToString(value), "PalletId")
            End Set
        End Property

        ''' <summary>
        ''' List view of PalletId; unlike most list getters here, this one looks the filter up by
        ''' view and field name, the same way the setter stores it.
        ''' </summary>
        Public Property PalletIds As List(Of Object)
            Get

                Dim Result As List(Of Object)

                ' Get the filter.
                Dim Filter As FilterParameter

                Filter = Me.GetFilterParameter(ViewTableName, "PalletId")

                ' Create the default (empty) list to be returned.
                If Filter Is Nothing Then
                    Result = New List(Of Object)
                Else
                    Dim Value As Object

                    Result = New List(Of Object)

                    ' Is the field value an array of values?
                    If TypeOf Filter.FieldValue Is IList Then

                        ' Populate the list to be returned.
                        For Each element In CType(Filter.FieldValue, IList)
                            Value = element
                            Result.Add(Value)
                        Next

                    Else

                        ' Convert the field value to the desired list.
                        Value = Filter.FieldValue
                        Result.Add(Value)

                    End If

                End If

                ' Return the list.
                Return Result

            End Get
            Set(value As List(Of Object))

                ' Set the field values.
                Me.SetFilter(ViewTableName, "PalletId", DbType.Int32, value, "=")

            End Set
        End Property


        ''' <summary>
        ''' Stores the pallet id list with "="; codes {"P10","P11"} give the description "Pallet =
        ''' (P10, P11)", and Nothing or empty codes give an empty description.
        ''' </summary>
        Public Sub SetPalletIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Description As String
            If codes IsNot Nothing Then
                Description = String.Join(", ", codes)
                If Len(Description) > 0 Then Description = "Pallet = (" & Description & ")"
            Else
                Description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PalletId", DbType.Int32, values, "=", Description, "PalletId")

        End Sub

        ''' <summary>
        ''' Stores one tipped packrun id with the caller's description text after the operator.
        ''' </summary>
        Public Sub SetTippedPackrunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TippedPackrunId", DbType.Int32, value, arithOperator, "TippedPackrun" & arithOperator & " " & description, "TippedPackrunId")
        End Sub

        ''' <summary>
        ''' Scalar tipped packrun filter; getter default 0, setter description "TippedPackrun = n"
        ''' for value n and "=".
        ''' </summary>
        <CLSCompliant(False)>
        Public Property TippedPackrunId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "TippedPackrunId", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "TippedPackrunId", DbType.Int32, value, arithOperator, "TippedPackrun " & arithOperator & " " & Convert.ToString(value), "TippedPackrunId")
            End Set
        End Property

        ''' <summary>
        ''' List view of TippedPackrunId, read by field name only; a single stored value comes back
        ''' as a one-element list.
        ''' </summary>
        Public Property TippedPackrunIds As List(Of Object)
            Get

                Dim Result As List(Of Object)

                ' Get the filter.
                Dim Filter As FilterParameter

                Filter = Me.GetFilterParameter("TippedPackrunId")

                ' Create the default (empty) list to be returned.
                If Filter Is Nothing Then
                    Result = New List(Of Object)
                Else
                    Dim Value As Object

                    Result = New List(Of Object)

                    ' Is the field value an array of values?
                    If TypeOf Filter.FieldValue Is IList Then

                        ' Populate the list to be returned.
                        For Each element In CType(Filter.FieldValue, IList)
                            Value = element
                            Result.Add(Value)
                        Next

                    Else

                        ' Convert the field value to the desired list.
                        Value = Filter.FieldValue
                        Result.Add(Value)

                    End If

                End If

                ' Return the list.
                Return Result

            End Get
            Set(value As List(Of Object))

                ' Set the field values.
                Me.SetFilter(ViewTableName, "TippedPackrunId", DbType.Int32, value, "=")

            End Set
        End Property

        ''' <summary>
        ''' Joined codes become "TippedPackrun = (...)" only when non-empty; the values list is
        ''' stored with "=" whatever codes holds.
        ''' </summary>
        Public Sub SetTippedPackrunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Description As String
            If codes IsNot Nothing Then
                Description = String.Join(", ", codes)
                If Len(Description) > 0 Then Description = "TippedPackrun = (" & Description & ")"
            Else
                Description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "TippedPackrunId", DbType.Int32, values, "=", Description, "TippedPackrunId")

        End Sub

        ''' <summary>
        ''' Stores one inwards receipt id under InwardsReceiptId with the caller's description text.
        ''' </summary>
        Public Sub SetInwardsReceiptId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceipt" & arithOperator & " " & description, "InwardsReceiptId")
        End Sub

        ''' <summary>
        ''' Scalar picker filter; the getter returns 0 when nothing is set and does not use
        ''' arithOperator, and the setter writes e.g. "Picker = 15".
        ''' </summary>
        <CLSCompliant(False)> _
        Public Property PickerId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PickerId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "PickerId", DbType.Int32, value, arithOperator, "Picker " & arithOperator & " " & Convert.ToString(value), "PickerId")
            End Set
        End Property

        ''' <summary>
        ''' List view of PickerId, read by field name only. Pickers have no SetPickerIds here, so
        ''' setting a list through this property stores it without description text.
        ''' </summary>
        Public Property PickerIds As List(Of Object)

            Get

                Dim Result As List(Of Object)

                ' Get the filter.
                Dim Filter As FilterParameter

                Filter = Me.GetFilterParameter("PickerId")

                ' Create the default (empty) list to be returned.
                If Filter Is Nothing Then
                    Result = New List(Of Object)
                Else
                    Dim Value As Object

                    Result = New List(Of Object)

                    ' Is the field value an array of values?
                    If TypeOf Filter.FieldValue Is IList Then

                        ' Populate the list to be returned.
                        For Each element In CType(Filter.FieldValue, IList)
                            Value = element
                            Result.Add(Value)
                        Next

                    Else

                        ' Convert the field value to the desired list.
                        Value = Filter.FieldValue
                        Result.Add(Value)

                    End If

                End If

                ' Return the list.
                Return Result

            End Get
            Set(value As List(Of Object))

                ' Set the field values.
                Me.SetFilter(ViewTableName, "PickerId", DbType.Int32, value, "=")

            End Set

        End Property


        ''' <summary>
        ''' Scalar inwards receipt filter with 0 as the getter default; shares its entry with
        ''' InwardsReceiptIds.
        ''' </summary>
        <CLSCompliant(False)>
        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceipt " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptId")
            End Set
        End Property

        ''' <summary>
        ''' List view of InwardsReceiptId; a single stored id becomes a one-element list and an
        ''' IList is copied into a new one.
        ''' </summary>
        Public Property InwardsReceiptIds As List(Of Object)
            Get

                Dim Result As List(Of Object)

                ' Get the filter.
                Dim Filter As FilterParameter

                Filter = Me.GetFilterParameter("InwardsReceiptId")

                ' Create the default (empty) list to be returned.
                If Filter Is Nothing Then
                    Result = New List(Of Object)
                Else
                    Dim Value As Object

                    Result = New List(Of Object)

                    ' Is the field value an array of values?
                    If TypeOf Filter.FieldValue Is IList Then

                        ' Populate the list to be returned.
                        For Each element In CType(Filter.FieldValue, IList)
                            Value = element
                            Result.Add(Value)
                        Next

                    Else

                        ' Convert the field value to the desired list.
                        Value = Filter.FieldValue
                        Result.Add(Value)

                    End If

                End If

                ' Return the list.
                Return Result

            End Get
            Set(value As List(Of Object))

                ' Set the field values.
                Me.SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, "=")

            End Set
        End Property

        ''' <summary>
        ''' Stores the receipt id list with "="; codes {"R1"} give "InwardsReceipt = (R1)", and
        ''' Nothing or empty codes give an empty description.
        ''' </summary>
        Public Sub SetInwardsReceiptIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Description As String
            If codes IsNot Nothing Then
                Description = String.Join(", ", codes)
                If Len(Description) > 0 Then Description = "InwardsReceipt = (" & Description & ")"
            Else
                Description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, values, "=", Description, "InwardsReceiptId")

        End Sub

        ''' <summary>
        ''' String filter on the short pallet number, stored as DbType.String with the caller's
        ''' description after the operator.
        ''' </summary>
        Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub

        ''' <summary>
        ''' Getter defaults to String.Empty when no pallet number filter exists; the setter uses the
        ''' value itself in the description, e.g. "Pallet Number = 0042".
        ''' </summary>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property

        ''' <summary>
        ''' String filter on FullPalletNumber, stored separately from PalletNumber, so both can be
        ''' set at once.
        ''' </summary>
        Public Sub SetFullPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FullPalletNumber", DbType.String, value, arithOperator, "Full Pallet Number" & arithOperator & " " & description, "FullPalletNumber")
        End Sub

        ''' <summary>
        ''' Getter default String.Empty; setter writes value, operator and a "Full Pallet Number"
        ''' description under FullPalletNumber.
        ''' </summary>
        Public Property FullPalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FullPalletNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "FullPalletNumber", DbType.String, value, arithOperator, "Full Pallet Number " & arithOperator & " " & Convert.ToString(value), "FullPalletNumber")
            End Set
        End Property

        ''' <summary>
        ''' Three-state filter: the getter reads a stored YesNoAnyState with Any as the default, and
        ''' the setter goes through SetYesNoAnyStateFilter rather than SetFilter.
        ''' </summary>
        Public Property AllowMixedMaterial(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, "AllowMixedMaterial", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Convert.ToString on the enum yields its member name, so Yes with "=" gives the
                ' description "Allow Mixed Material= Yes".
                Me.SetYesNoAnyStateFilter(ViewTableName, "AllowMixedMaterial", value, arithOperator, "Allow Mixed Material" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property


        Public Property MixedMaterial(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                ' Unlike AllowMixedMaterial, this getter treats the stored value as a boolean and
                ' maps it back to the three states.
                Try
                    Dim Filter As FilterParameter = Me.GetFilterParameter("MixedMaterial")
                    Dim Result As Object = Nothing
                    ' A stored Nothing means no restriction and maps to Any.
                    If Filter.FieldValue Is Nothing Then
                        Result = YesNoAnyState.Any
                    ElseIf Convert.ToBoolean(Filter.FieldValue) Then
                        Result = YesNoAnyState.Yes
                    Else
                        Result = YesNoAnyState.No
                    End If
                    ' Result always holds one of the three states by now; Nz is given Any as its
                    ' fallback.
                    Return Nz(Of YesNoAnyState)(Result, YesNoAnyState.Any)
                Catch ex As Exception
                    ' Any exception, including no stored MixedMaterial filter (Filter is then
                    ' Nothing) or a value Convert.ToBoolean cannot convert such as the string
                    ' "yes", gives Any instead of reaching the caller.
                    Return YesNoAnyState.Any
                End Try
            End Get
            Set(value As YesNoAnyState)
                Me.SetYesNoAnyStateFilter(ViewTableName, "MixedMaterial", value, arithOperator, "Mixed Material" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property


        ''' <summary>
        ''' Stores one status id under the key spelled PalletStatusID; every status member in this
        ''' class uses that spelling, so new members must match it.
        ''' </summary>
        Public Sub SetPalletStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, arithOperator, "Pallet Status" & arithOperator & " " & description, "PalletStatusID")
        End Sub

        ''' <summary>
        ''' Scalar status filter with 0 as the getter default; for 2 and "=" the setter writes
        ''' "Pallet Status = 2".
        ''' </summary>
        Public Property PalletStatusId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PalletStatusID", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, arithOperator, "Pallet Status " & arithOperator & " " & Convert.ToString(value), "PalletStatusID")
            End Set
        End Property


        ''' <summary>
        ''' Returns Nothing until mSysArgs has been supplied, so anything bound to it must allow for
        ''' that; otherwise it asks GetDataTableGroupedByFieldName for PalletStatusID from the view,
        ''' passing the label "Pallet Status".
        ''' </summary>
        Public ReadOnly Property PalletStatus_DataSource As DataTable
            Get
                ' Check if the system arguments have been supplied.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else

                    Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PalletStatusID", "Pallet Status")

                End If
            End Get
        End Property


        ''' <summary>
        ''' List view of PalletStatusID, read by field name only; no stored filter gives an empty
        ''' list and one stored value a single-element list.
        ''' </summary>
        Public Property PalletStatusIds As List(Of Object)
            Get

                Dim Result As List(Of Object)

                ' Get the filter.
                Dim Filter As FilterParameter

                Filter = Me.GetFilterParameter("PalletStatusID")

                ' Create the default (empty) list to be returned.
                If Filter Is Nothing Then
                    Result = New List(Of Object)
                Else
                    Dim Value As Object

                    Result = New List(Of Object)

                    ' Is the field value an array of values?
                    If TypeOf Filter.FieldValue Is IList Then

                        ' Populate the list to be returned.
                        For Each element In CType(Filter.FieldValue, IList)
                            Value = element
                            Result.Add(Value)
                        Next

                    Else

                        ' Convert the field value to the desired list.
                        Value = Filter.FieldValue
                        Result.Add(Value)

                    End If

                End If

                ' Return the list.
                Return Result

            End Get
            Set(value As List(Of Object))

                ' Set the field values.
                Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, "=")

            End Set
        End Property

        ''' <summary>
        ''' Joined status codes become "Pallet Status = (...)" only when non-empty; e.g.
        ''' {"Open","Held"} gives "Pallet Status = (Open, Held)".
        ''' </summary>
        Public Sub SetPalletStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Description As String
            If codes IsNot Nothing Then
                Description = String.Join(", ", codes)
                If Len(Description) > 0 Then Description = "Pallet Status = (" & Description & ")"
            Else
                Description = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, values, "=", Description, "PalletStatusID")

        End Sub

        ''' <summary>
        ''' Stores a status description string under PalletStatusDescription, separate from the
        ''' numeric PalletStatusID filter.
        ''' </summary>
        Public Sub SetPalletStatusDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletStatusDescription", DbType.String, value, arithOperator, "Pallet Status Description" & arithOperator & " " & description, "PalletStatusDescription")
        End Sub

        ''' <summary>
        ''' SetPalletStatusDescription also sets the value.
        ''' </summary>
        Public Property PalletStatusDescription(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no status description filter is set; arithOperator is
                ' not used.
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletStatusDescription", String.Empty)
            End Get
            Set(ByVal value As String)
              ' The description comes from GenerateFilterDescription with label, operator and
              ' value, rather than being joined inline as in the other setters.
              Me.SetFilter(ViewTableName, "PalletStatusDescription", DbType.String, value, arithOperator,
                                 GenerateFilterDescription("Pallet Status Description", arithOperator, value),
                                 "PalletStatusDescription")
            End Set
        End Property

    End Class

#End Region

End Class
