' Holds the filter criteria for a sub-pack pivot report. Each choice is written into the
' FilterArguments store under ViewTableName plus a field name, and read back through
' GetFilterValue or GetFilterParameter. Each field group repeats one pattern: a Set method taking
' a value, a caption and an operator; a parameterised property over the same entry; for Id fields,
' a list property and a Set...Ids method for multi-select; and a _DataSource table for pickers.
' Most filter calls also pass a readable caption built from a label, the operator and the value or
' codes. The _DataSource properties need mSysArgs assigned first and return Nothing until it is.
Imports Torvovia.Core
Imports Torvovia.CoolstoreMap
Imports DorleZa.Models
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region "    Public Class SubPackPivotReportCriteriaArguments"

    Partial Public Class SubPackPivotReportCriteriaArguments
        Inherits FilterArguments

#Region "    ViewTableName"

#End Region

#Region "    Despatch Fields/Properties"

        ''' <summary>
        ''' Stores a multi-value Despatch filter. The values are the Ids matched with "=", while
        ''' codes only feed the caption. With codes {"D1","D7"} the caption becomes "Despatch = (D1,
        ''' D7)". A Nothing or empty codes list joins to an empty string, so the caption stays
        ''' empty.
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Filter = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' The label wrapper is added only when the joined text is non-empty. Codes {"", ""}
            ' still join to ", " and so produce "Despatch = (, )".
            If Len(Filter) > 0 Then Filter = "Despatch = (" & Filter & ")"

            MyBase.SetFilter(ViewTableName, "DespatchId", DbType.Int32, values, "=", Filter, "DespatchId")

        End Sub

        ''' <summary>
        ''' The caller supplies its own caption text. With the default operator the caption is
        ''' "Despatch Ref=" followed by a space and that text, whereas the property setter below
        ''' builds the caption from the value itself.
        ''' </summary>
        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
        End Sub
        ''' <summary>
        ''' Parameterised property: arithOperator only matters when assigning, and the getter
        ''' ignores it. String.Empty is passed as the fallback when reading. Setting
        ''' DespatchRef("LIKE") = "AB%" records operator LIKE and the caption "Despatch Ref LIKE
        ''' AB%".
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString of a Nothing string returns Nothing, which & treats as empty,
                ' so an unset value gives the caption "Despatch Ref = ".
                MyBase.SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
            End Set
        End Property

#End Region

#Region "    SubPackProduceId Fields/Properties"

        ''' <summary>
        ''' Single-Id form of the produce filter. The value is the Int32 Id compared with
        ''' arithOperator, and description is only the display text placed in the caption.
        ''' </summary>
        Public Sub SetSubPackProduceId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "SubPackProduceId", DbType.Int32, value, arithOperator, "Sub Pack Produce" & arithOperator & " " & description, "SubPackProduceId")
        End Sub
        ''' <summary>
        ''' Reads back with 0 passed as the fallback. Assigning SubPackProduceId("&gt;") = 12 stores
        ''' operator "&gt;" and the caption "Sub Pack Produce &gt; 12".
        ''' </summary>
        Public Property SubPackProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(ViewTableName, "SubPackProduceId", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(ViewTableName, "SubPackProduceId", DbType.Int32, value, arithOperator, "Sub Pack Produce " & arithOperator & " " & Convert.ToString(value), "SubPackProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Built from ViewTableName itself by grouping on SubPackProduceId under the "Sub Pack
        ''' Produce" label, rather than from a separate lookup as HandlingUnit_DataSource is.
        ''' </summary>
        Public ReadOnly Property SubPackProduce_DataSource As DataTable
            Get
                ' mSysArgs is needed for the data access. Without it callers receive Nothing, not
                ' an empty DataTable, so bindings must allow for a null source.
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "SubPackProduceId", "Sub Pack Produce")
            End Get
        End Property

        ''' <summary>
        ''' Multi-select view of the same SubPackProduceId entry that the single-value members
        ''' write, so an Id stored through SubPackProduceId reads here as a one-element list.
        ''' </summary>
        Public Property SubPackProduceIds() As List(Of Object)
            Get

                ' GetFilterParameter returns the whole stored entry. Nothing means no produce
                ' filter is set, which is answered with a fresh empty list.
                Dim FilterParameter = Me.GetFilterParameter(ViewTableName, "SubPackProduceId")
                If FilterParameter Is Nothing Then Return New List(Of Object)

                Dim Codes As New List(Of Object)

                ' FieldValue may hold a list (from the Ids setters) or a single value (from the
                ' Int32 setters). Both shapes are normalised into a new List(Of Object): a stored
                ' 5 becomes {5}, and a stored {3, 9} becomes a copy {3, 9}.
                If TypeOf FilterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(FilterParameter.FieldValue, IList)
                        Codes.Add(item)
                    Next
                Else
                    Codes.Add(FilterParameter.FieldValue)
                End If

                ' The returned list is a new instance, so adding or removing items on it leaves
                ' the stored filter unchanged. To change the filter, assign the property.
                Return Codes

            End Get
            Set(value As List(Of Object))
                ' Uses the shorter SetFilter call with no caption or key argument. Call
                ' SetSubPackProduceIds instead when a readable caption is wanted.
                MyBase.SetFilter(ViewTableName, "SubPackProduceId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Same scheme as SetDespatchIds: codes {"APL","PR"} give the caption "Sub Pack Produce =
        ''' (APL, PR)", while values carry the Ids.
        ''' </summary>
        Public Sub SetSubPackProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Filter = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(Filter) > 0 Then Filter = "Sub Pack Produce = (" & Filter & ")"

            MyBase.SetFilter(ViewTableName, "SubPackProduceId", DbType.Int32, values, "=", Filter, "SubPackProduceId")

        End Sub

        ''' <summary>
        ''' Filters on the produce code text rather than the Id. It is kept under its own
        ''' SubPackProduceCode field and key, separate from the Id entry.
        ''' </summary>
        Public Sub SetSubPackProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "SubPackProduceCode", DbType.String, value, arithOperator, "Sub Pack Produce Code" & arithOperator & " " & description, "SubPackProduceCode")
        End Sub
        ''' <summary>
        ''' As with DespatchRef, the getter ignores arithOperator and passes String.Empty as the
        ''' fallback.
        ''' </summary>
        Public Property SubPackProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "SubPackProduceCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "SubPackProduceCode", DbType.String, value, arithOperator, "Sub Pack Produce Code " & arithOperator & " " & Convert.ToString(value), "SubPackProduceCode")
            End Set
        End Property


        ''' <summary>
        ''' Any operator string is passed through to SetFilter unchanged; no check on it is made
        ''' here.
        ''' </summary>
        Public Sub SetSubPackProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "SubPackProduceDescription", DbType.String, value, arithOperator, "Sub Pack Produce Description" & arithOperator & " " & description, "SubPackProduceDescription")
        End Sub
        ''' <summary>
        ''' Assigning SubPackProduceDescription("&lt;&gt;") = "Mixed" gives the caption "Sub Pack
        ''' Produce Description &lt;&gt; Mixed".
        ''' </summary>
        Public Property SubPackProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "SubPackProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "SubPackProduceDescription", DbType.String, value, arithOperator, "Sub Pack Produce Description " & arithOperator & " " & Convert.ToString(value), "SubPackProduceDescription")
            End Set
        End Property

#End Region

#Region "    SubPackHandlingUnitId Fields/Properties"

        ''' <summary>
        ''' Mirrors the produce Id setter for SubPackHandlingUnitId. Description supplies the
        ''' caption text after the label and operator.
        ''' </summary>
        Public Sub SetSubPackHandlingUnitId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "SubPackHandlingUnitId", DbType.Int32, value, arithOperator, "Sub Pack Handling Unit" & arithOperator & " " & description, "SubPackHandlingUnitId")
        End Sub
        ''' <summary>
        ''' Reads with 0 as the fallback. Use SubPackHandlingUnitIds when several Ids may have been
        ''' stored.
        ''' </summary>
        Public Property SubPackHandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(ViewTableName, "SubPackHandlingUnitId", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(ViewTableName, "SubPackHandlingUnitId", DbType.Int32, value, arithOperator, "Sub Pack Handling Unit " & arithOperator & " " & Convert.ToString(value), "SubPackHandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped from ViewTableName on SubPackHandlingUnitId under the "Sub Pack Handling Unit"
        ''' label. Returns Nothing while mSysArgs is unset.
        ''' </summary>
        Public ReadOnly Property SubPackHandlingUnit_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "SubPackHandlingUnitId", "Sub Pack Handling Unit")
            End Get
        End Property

        ''' <summary>
        ''' Same list normalisation as SubPackProduceIds, applied to the SubPackHandlingUnitId
        ''' entry.
        ''' </summary>
        Public Property SubPackHandlingUnitIds() As List(Of Object)
            Get

                Dim FilterParameter = Me.GetFilterParameter(ViewTableName, "SubPackHandlingUnitId")
                If FilterParameter Is Nothing Then Return New List(Of Object)

                Dim Codes As New List(Of Object)

                ' TypeOf Nothing Is IList is False, so a parameter whose FieldValue is Nothing
                ' yields {Nothing} rather than an empty list.
                If TypeOf FilterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(FilterParameter.FieldValue, IList)
                        Codes.Add(item)
                    Next
                Else
                    Codes.Add(FilterParameter.FieldValue)
                End If

                Return Codes

            End Get
            Set(value As List(Of Object))
                MyBase.SetFilter(ViewTableName, "SubPackHandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"BIN"} give "Sub Pack Handling Unit = (BIN)". An empty codes list leaves the
        ''' caption empty, but the values still set the filter.
        ''' </summary>
        Public Sub SetSubPackHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Filter = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(Filter) > 0 Then Filter = "Sub Pack Handling Unit = (" & Filter & ")"

            MyBase.SetFilter(ViewTableName, "SubPackHandlingUnitId", DbType.Int32, values, "=", Filter, "SubPackHandlingUnitId")

        End Sub

        ''' <summary>
        ''' Code-text filter, kept under its own SubPackHandlingUnitCode key.
        ''' </summary>
        Public Sub SetSubPackHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "SubPackHandlingUnitCode", DbType.String, value, arithOperator, "Sub Pack Handling Unit Code" & arithOperator & " " & description, "SubPackHandlingUnitCode")
        End Sub
        ''' <summary>
        ''' Reading with any operator argument returns the same stored code; the operator only
        ''' affects assignment.
        ''' </summary>
        Public Property SubPackHandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "SubPackHandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "SubPackHandlingUnitCode", DbType.String, value, arithOperator, "Sub Pack Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "SubPackHandlingUnitCode")
            End Set
        End Property


        ''' <summary>
        ''' Description-text filter on SubPackHandlingUnitDescription, with the caller's description
        ''' used as the caption text.
        ''' </summary>
        Public Sub SetSubPackHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "SubPackHandlingUnitDescription", DbType.String, value, arithOperator, "Sub Pack Handling Unit Description" & arithOperator & " " & description, "SubPackHandlingUnitDescription")
        End Sub
        ''' <summary>
        ''' With the default operator, assigning "Tray" produces the caption "Sub Pack Handling Unit
        ''' Description = Tray".
        ''' </summary>
        Public Property SubPackHandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "SubPackHandlingUnitDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "SubPackHandlingUnitDescription", DbType.String, value, arithOperator, "Sub Pack Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "SubPackHandlingUnitDescription")
            End Set
        End Property

#End Region

#Region "    SubPackProductSizeId Fields/Properties"

        ''' <summary>
        ''' Single-Id setter for the sub-pack product size. The Int32 value goes to the filter, and
        ''' description only to the caption.
        ''' </summary>
        Public Sub SetSubPackProductSizeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "SubPackProductSizeId", DbType.Int32, value, arithOperator, "Sub Pack Product Size" & arithOperator & " " & description, "SubPackProductSizeId")
        End Sub
        ''' <summary>
        ''' 0 is the fallback passed when reading. Assigning SubPackProductSizeId = 4 gives the
        ''' caption "Sub Pack Product Size = 4".
        ''' </summary>
        Public Property SubPackProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(ViewTableName, "SubPackProductSizeId", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(ViewTableName, "SubPackProductSizeId", DbType.Int32, value, arithOperator, "Sub Pack Product Size " & arithOperator & " " & Convert.ToString(value), "SubPackProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Picker rows come from grouping ViewTableName on SubPackProductSizeId, labelled "Sub Pack
        ''' Product Size".
        ''' </summary>
        Public ReadOnly Property SubPackProductSize_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "SubPackProductSizeId", "Sub Pack Product Size")
            End Get
        End Property

        ''' <summary>
        ''' List form of the SubPackProductSizeId entry. With no entry it returns an empty list,
        ''' never Nothing.
        ''' </summary>
        Public Property SubPackProductSizeIds() As List(Of Object)
            Get

                Dim FilterParameter = Me.GetFilterParameter(ViewTableName, "SubPackProductSizeId")
                If FilterParameter Is Nothing Then Return New List(Of Object)

                Dim Codes As New List(Of Object)

                ' List-valued entries are copied item by item; a scalar entry becomes a single
                ' item.
                If TypeOf FilterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(FilterParameter.FieldValue, IList)
                        Codes.Add(item)
                    Next
                Else
                    Codes.Add(FilterParameter.FieldValue)
                End If

                Return Codes

            End Get
            Set(value As List(Of Object))
                MyBase.SetFilter(ViewTableName, "SubPackProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"S","M","L"} give the caption "Sub Pack Product Size = (S, M, L)", while the Ids
        ''' in values form the filter.
        ''' </summary>
        Public Sub SetSubPackProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Filter = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(Filter) > 0 Then Filter = "Sub Pack Product Size = (" & Filter & ")"

            MyBase.SetFilter(ViewTableName, "SubPackProductSizeId", DbType.Int32, values, "=", Filter, "SubPackProductSizeId")

        End Sub

        ''' <summary>
        ''' Size code filter under its own SubPackProductSizeCode key, independent of the Id entry.
        ''' </summary>
        Public Sub SetSubPackProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "SubPackProductSizeCode", DbType.String, value, arithOperator, "Sub Pack Product Size Code" & arithOperator & " " & description, "SubPackProductSizeCode")
        End Sub
        ''' <summary>
        ''' The getter ignores arithOperator; the setter embeds it in both the filter and the
        ''' caption.
        ''' </summary>
        Public Property SubPackProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "SubPackProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "SubPackProductSizeCode", DbType.String, value, arithOperator, "Sub Pack Product Size Code " & arithOperator & " " & Convert.ToString(value), "SubPackProductSizeCode")
            End Set
        End Property


        ''' <summary>
        ''' Description filter for the sub-pack product size; the caller provides the caption text.
        ''' </summary>
        Public Sub SetSubPackProductSizeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "SubPackProductSizeDescription", DbType.String, value, arithOperator, "Sub Pack Product Size Description" & arithOperator & " " & description, "SubPackProductSizeDescription")
        End Sub
        ''' <summary>
        ''' Setting SubPackProductSizeDescription("LIKE") = "Large%" gives "Sub Pack Product Size
        ''' Description LIKE Large%".
        ''' </summary>
        Public Property SubPackProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "SubPackProductSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "SubPackProductSizeDescription", DbType.String, value, arithOperator, "Sub Pack Product Size Description " & arithOperator & " " & Convert.ToString(value), "SubPackProductSizeDescription")
            End Set
        End Property

#End Region

#Region "    HandlingUnitId Fields/Properties"

        ''' <summary>
        ''' Single-Id setter for HandlingUnitId, the non-sub-pack handling unit, stored in its own
        ''' entry apart from SubPackHandlingUnitId.
        ''' </summary>
        Public Sub SetHandlingUnitId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub
        ''' <summary>
        ''' Reads with 0 as the fallback. Assigning HandlingUnitId("&lt;&gt;") = 7 gives the caption
        ''' "Handling Unit &lt;&gt; 7".
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(ViewTableName, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other picker sources, this one is not grouped from ViewTableName.
        ''' </summary>
        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                ' The list comes from a HandlingUnit object built with mSysArgs and its
                ' FetchListForComboControl, so the rows depend on that class rather than on the
                ' report view.
                Return New HandlingUnit(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List form of the HandlingUnitId entry, normalised the same way as the other Ids
        ''' properties.
        ''' </summary>
        Public Property HandlingUnitIds() As List(Of Object)
            Get

                Dim FilterParameter = Me.GetFilterParameter(ViewTableName, "HandlingUnitId")
                If FilterParameter Is Nothing Then Return New List(Of Object)

                Dim Codes As New List(Of Object)

                If TypeOf FilterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(FilterParameter.FieldValue, IList)
                        Codes.Add(item)
                    Next
                Else
                    Codes.Add(FilterParameter.FieldValue)
                End If

                Return Codes

            End Get
            Set(value As List(Of Object))
                MyBase.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"PAL"} give "Handling Unit = (PAL)". A Nothing codes list gives an empty caption
        ''' without affecting values.
        ''' </summary>
        Public Sub SetHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Filter = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(Filter) > 0 Then Filter = "Handling Unit = (" & Filter & ")"

            MyBase.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", Filter, "HandlingUnitId")

        End Sub

        ''' <summary>
        ''' Code filter on HandlingUnitCode, with a caller-supplied caption.
        ''' </summary>
        Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub
        ''' <summary>
        ''' Assigning HandlingUnitCode = "PAL" stores "=" and the caption "Handling Unit Code =
        ''' PAL".
        ''' </summary>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property


        ''' <summary>
        ''' Description filter on HandlingUnitDescription; the operator defaults to "=".
        ''' </summary>
        Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")
        End Sub
        ''' <summary>
        ''' The getter passes String.Empty as the fallback and ignores arithOperator.
        ''' </summary>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "HandlingUnitDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property

#End Region

#Region "    PackProductSizeId Fields/Properties"

        ''' <summary>
        ''' Single-Id setter for the pack-level product size, held apart from SubPackProductSizeId.
        ''' </summary>
        Public Sub SetPackProductSizeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, value, arithOperator, "Pack Product Size" & arithOperator & " " & description, "PackProductSizeId")
        End Sub
        ''' <summary>
        ''' Reads with 0 as the fallback. Assigning PackProductSizeId("&gt;=") = 2 gives "Pack
        ''' Product Size &gt;= 2".
        ''' </summary>
        Public Property PackProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(ViewTableName, "PackProductSizeId", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, value, arithOperator, "Pack Product Size " & arithOperator & " " & Convert.ToString(value), "PackProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped from ViewTableName on PackProductSizeId under the "Pack Product Size" label.
        ''' Returns Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property PackProductSize_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackProductSizeId", "Pack Product Size")
            End Get
        End Property

        ''' <summary>
        ''' List form of the PackProductSizeId entry: an empty list when unset, a copy when
        ''' list-valued, or one item when scalar.
        ''' </summary>
        Public Property PackProductSizeIds() As List(Of Object)
            Get

                Dim FilterParameter = Me.GetFilterParameter(ViewTableName, "PackProductSizeId")
                If FilterParameter Is Nothing Then Return New List(Of Object)

                Dim Codes As New List(Of Object)

                If TypeOf FilterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(FilterParameter.FieldValue, IList)
                        Codes.Add(item)
                    Next
                Else
                    Codes.Add(FilterParameter.FieldValue)
                End If

                Return Codes

            End Get
            Set(value As List(Of Object))
                MyBase.SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"10KG","5KG"} give the caption "Pack Product Size = (10KG, 5KG)", and values
        ''' carry the matching Ids.
        ''' </summary>
        Public Sub SetPackProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim Filter = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(Filter) > 0 Then Filter = "Pack Product Size = (" & Filter & ")"

            MyBase.SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, values, "=", Filter, "PackProductSizeId")

        End Sub

        ''' <summary>
        ''' Code filter for the pack product size under its own PackProductSizeCode key.
        ''' </summary>
        Public Sub SetPackProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "PackProductSizeCode", DbType.String, value, arithOperator, "Pack Product Size Code" & arithOperator & " " & description, "PackProductSizeCode")
        End Sub
        ''' <summary>
        ''' The getter ignores the operator. Setting PackProductSizeCode("&lt;&gt;") = "X" gives
        ''' "Pack Product Size Code &lt;&gt; X".
        ''' </summary>
        Public Property PackProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "PackProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "PackProductSizeCode", DbType.String, value, arithOperator, "Pack Product Size Code " & arithOperator & " " & Convert.ToString(value), "PackProductSizeCode")
            End Set
        End Property


        ''' <summary>
        ''' Description filter for the pack product size; the caption text comes from the caller.
        ''' </summary>
        Public Sub SetPackProductSizeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "PackProductSizeDescription", DbType.String, value, arithOperator, "Pack Product Size Description" & arithOperator & " " & description, "PackProductSizeDescription")
        End Sub
        ''' <summary>
        ''' With the default operator, assigning "Carton" gives the caption "Pack Product Size
        ''' Description = Carton".
        ''' </summary>
        Public Property PackProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "PackProductSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(ViewTableName, "PackProductSizeDescription", DbType.String, value, arithOperator, "Pack Product Size Description " & arithOperator & " " & Convert.ToString(value), "PackProductSizeDescription")
            End Set
        End Property

#End Region

    End Class

#End Region

End Class
