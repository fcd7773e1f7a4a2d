' Adds pack-attribute filters (grade, produce, handling unit and its type, product size, colour,
' brand and batch) to the nested pallet report criteria class. Every member here routes through
' the inherited SetFilter, GetFilterParameter or GetFilterValue, keyed by ViewTableName plus a
' field name. The filter store inherited from FilterArguments is therefore the only state, and
' these members hold none of their own. Id fields come as a single value with an operator, a list
' property, or a SetXxxIds method that also builds a readable label from display codes, and
' several fields offer more than one of these on the same key. Code and description fields go as
' AnsiString with a caller-chosen operator that defaults to "=".
Imports DorleZa.DapperObjects
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Nested Type : ReportCriteriaArguments"
    Partial Public Class PalletReportServerModeCriteriaArguments

        Inherits FilterArguments

        '!! Start set the value of handling unit code wanted to display in the report

        'Pack Grade
        Public Property PackGradeIds As List(Of Object)
            Get
                ' The getter reads whatever is stored for the PackGradeId key and always returns a
                ' new list, so callers can add to or clear the result without changing the stored
                ' filter value.
                Dim filterParam As FilterParameter

                filterParam = GetFilterParameter(ViewTableName, "PackGradeId")

                ' If no filter is recorded for this field, the getter returns an empty list rather
                ' than Nothing, so callers can iterate without a null check.
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim values As List(Of Object) = New List(Of Object)

                ' A stored list, from the setter below or SetPackGradeIds, is copied one element
                ' at a time. Any other value, such as a single integer, becomes a one-element
                ' list. A Nothing FieldValue fails the TypeOf test and comes back as a list
                ' holding one Nothing.
                If TypeOf filterParam.FieldValue Is IList Then
                    ' The TypeOf test above ensures TryCast succeeds here, so the loop never
                    ' enumerates Nothing.
                    For Each p As Object In TryCast(filterParam.FieldValue, IList)
                        values.Add(p)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If

                Return values
            End Get
            Set(value As List(Of Object))
                ' The list is recorded with "=" but without a label or trailing field name, unlike
                ' SetPackGradeIds. Use that method when the report should show a readable
                ' description of the chosen grades.
                SetFilter(ViewTableName, "PackGradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The filter is built from values, and the label comes only from codes. The two lists are
        ''' never compared, so codes should hold the display codes in the same order as values. For
        ''' example, codes {"A1","B2"} give the label "Pack Grade = (A1, B2)".
        ''' </summary>
        Public Sub SetPackGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            ' Nothing codes and an empty codes list both end with an empty label. An empty list
            ' joins to "", whose length is 0, so the caption is never added around it.
            If Not codes Is Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Pack Grade = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If

            ' A list filter takes "=", which gives IN for a list. The
            ' last argument repeats the field name as it is used elsewhere in this class.
            SetFilter(ViewTableName, "PackGradeId", DbType.Int32, values, "=", description, "PackGradeId")
        End Sub
        ''' <summary>
        ''' The label puts the operator straight after the caption, followed by the caller's
        ''' description. For example, "&lt;&gt;" with "Class 1" gives "Pack Grade Code&lt;&gt; Class
        ''' 1". The property setter below builds its label from the value instead.
        ''' </summary>
        Public Sub SetPackGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackGradeCode", DbType.AnsiString, value, arithOperator, "Pack Grade Code" & arithOperator & " " & description, "PackGradeCode")
        End Sub

        ''' <summary>
        ''' This is a parameterised property, so the optional operator only matters on assignment,
        ''' as in PackGradeCode("&lt;&gt;") = "X". The getter ignores it.
        ''' </summary>
        Public Property PackGradeCode( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is passed as the fallback for when this field has no filter stored.
                Return GetFilterValue(Of String)(ViewTableName, "PackGradeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The label is built from the assigned value through Convert.ToString. For
                ' example, "A" with "=" gives "Pack Grade Code = A". Codes and descriptions are
                ' sent as AnsiString, while the Id fields use Int32.
                SetFilter(ViewTableName, "PackGradeCode", DbType.AnsiString, value, arithOperator, "Pack Grade Code " & arithOperator & " " & Convert.ToString(value), "PackGradeCode")
            End Set
        End Property

        ''' <summary>
        ''' This follows the same shape as SetPackGradeCode, but for the description column: the
        ''' caller's description, not the value, goes into the label after the operator.
        ''' </summary>
        Public Sub SetPackGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackGradeDescription", DbType.AnsiString, value, arithOperator, "Pack Grade Description" & arithOperator & " " & description, "PackGradeDescription")
        End Sub

        ''' <summary>
        ''' The operator argument takes effect only when assigning. Reading returns the stored text,
        ''' or String.Empty when the field is unset.
        ''' </summary>
        Public Property PackGradeDescription( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackGradeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' For example, "Premium" with "LIKE" gives the label "Pack Grade Description LIKE
                ' Premium", with spaces on both sides of the operator.
                SetFilter(ViewTableName, "PackGradeDescription", DbType.AnsiString, value, arithOperator, "Pack Grade Description " & arithOperator & " " & Convert.ToString(value), "PackGradeDescription")
            End Set
        End Property

        'PackProduce
        Public Sub SetPackProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' This scalar Id setter writes to the same PackProduceId key that PackProduceIds and
            ' SetPackProduceIds use, so all three describe one filter entry.
            SetFilter(ViewTableName, "PackProduceId", DbType.Int32, value, arithOperator, "Pack Produce" & arithOperator & " " & description, "PackProduceId")
        End Sub

        ''' <summary>
        ''' The value is read back as Integer, with 0 as the fallback when nothing is stored for
        ''' PackProduceId.
        ''' </summary>
        Public Property PackProduceId( _
            Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                ' With the operator ">=" and the value 7, the label becomes "Pack Produce >= 7".
                SetFilter(ViewTableName, "PackProduceId", DbType.Int32, value, arithOperator, "Pack Produce " & arithOperator & " " & Convert.ToString(value), "PackProduceId")
            End Set
        End Property

        ''' <summary>
        ''' This shares the PackProduceId key with the scalar members. A value set through
        ''' PackProduceId() = 5 is therefore returned here as the one-element list {5}.
        ''' </summary>
        Public Property PackProduceIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter

                filterParam = GetFilterParameter(ViewTableName, "PackProduceId")

                ' If no PackProduceId filter exists, an empty list is returned.
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim values As List(Of Object) = New List(Of Object)

                ' A stored list is copied into the new list. A scalar, such as one written by the
                ' PackProduceId setter, is wrapped as a single element.
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each p As Object In TryCast(filterParam.FieldValue, IList)
                        values.Add(p)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If

                Return values
            End Get
            Set(value As List(Of Object))
                ' The list is stored without a description. SetPackProduceIds supplies one.
                SetFilter(ViewTableName, "PackProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The label is built from codes alone. For example, codes {"Apple","Pear"} give "Pack
        ''' Produce = (Apple, Pear)", while values carry the ids that actually filter.
        ''' </summary>
        Public Sub SetPackProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            ' Nothing codes and empty codes both leave the description as an empty string.
            If Not codes Is Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Pack Produce = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If

            ' The trailing argument repeats the field name, as in the other labelled calls.
            SetFilter(ViewTableName, "PackProduceId", DbType.Int32, values, "=", description, "PackProduceId")
        End Sub

        ''' <summary>
        ''' The label is the caption, then the operator with no space before it, then the caller's
        ''' description.
        ''' </summary>
        Public Sub SetPackProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProduceCode", DbType.AnsiString, value, arithOperator, "Pack Produce Code" & arithOperator & " " & description, "PackProduceCode")
        End Sub

        Public Property PackProduceCode( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores the operator and falls back to String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "PackProduceCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackProduceCode", DbType.AnsiString, value, arithOperator, "Pack Produce Code " & arithOperator & " " & Convert.ToString(value), "PackProduceCode")
            End Set
        End Property

        ''' <summary>
        ''' This uses the same label pattern as SetPackProduceCode, keyed on PackProduceDescription.
        ''' </summary>
        Public Sub SetPackProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProduceDescription", DbType.AnsiString, value, arithOperator, "Pack Produce Description" & arithOperator & " " & description, "PackProduceDescription")
        End Sub

        Public Property PackProduceDescription( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackProduceDescription", DbType.AnsiString, value, arithOperator, "Pack Produce Description " & arithOperator & " " & Convert.ToString(value), "PackProduceDescription")
            End Set
        End Property

        'PackHandlingUnit
        '!! PackHandlingUnitTypes' Properties / Methods
        Public Sub SetPackHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' This writes the single-id form of the PackHandlingUnitId key, which is shared with
            ' PackHandlingUnitIds and SetPackHandlingUnitIds.
            SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, value, arithOperator, "Pack Handling Unit" & arithOperator & " " & description, "PackHandlingUnitId")
        End Sub

        Public Property PackHandlingUnitId( _
            Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter returns 0 when no PackHandlingUnitId filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackHandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, value, arithOperator, "Pack Handling Unit " & arithOperator & " " & Convert.ToString(value), "PackHandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' This reads the same PackHandlingUnitId key as the scalar property. A single stored id is
        ''' wrapped in a list, and a stored list is copied.
        ''' </summary>
        Public Property PackHandlingUnitIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter

                filterParam = GetFilterParameter(ViewTableName, "PackHandlingUnitId")

                ' If nothing is stored, the result is an empty list, not Nothing.
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim values As List(Of Object) = New List(Of Object)

                If TypeOf filterParam.FieldValue Is IList Then
                    For Each p As Object In TryCast(filterParam.FieldValue, IList)
                        values.Add(p)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If

                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Handling unit type has no single-id member here. Its key is written only by this setter
        ''' or by SetPackHandlingUnitTypeIds.
        ''' </summary>
        Public Property PackHandlingUnitTypeIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter

                filterParam = GetFilterParameter(ViewTableName, "PackHandlingUnitTypeId")

                ' As with the other list getters, a missing filter yields an empty list.
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim values As List(Of Object) = New List(Of Object)

                ' A stored list is copied element by element. Anything else becomes a one-element
                ' list.
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each p As Object In TryCast(filterParam.FieldValue, IList)
                        values.Add(p)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If

                Return values
            End Get
            Set(value As List(Of Object))
                ' The list is stored with "=" and no label. SetPackHandlingUnitTypeIds adds a
                ' label.
                SetFilter(ViewTableName, "PackHandlingUnitTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"PLT"} give "Pack Handling Unit = (PLT)". Nothing or empty codes
        ''' give an empty label.
        ''' </summary>
        Public Sub SetPackHandlingUnitIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If Not codes Is Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Pack Handling Unit = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, values, "=", description, "PackHandlingUnitId")
        End Sub

        ''' <summary>
        ''' This caption has no space before "=", so codes {"X","Y"} produce "Pack Handling Unit
        ''' Type= (X, Y)".
        ''' </summary>
        Public Sub SetPackHandlingUnitTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            ' Nothing codes skip the join, and empty codes join to "", so both leave the label
            ' empty.
            If Not codes Is Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Pack Handling Unit Type= (" & description & ")"
                End If
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "PackHandlingUnitTypeId", DbType.Int32, values, "=", description, "PackHandlingUnitTypeId")
        End Sub

        ''' <summary>
        ''' The label is the caption, then the operator with no space before it, then the
        ''' caller-supplied description text.
        ''' </summary>
        Public Sub SetPackHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackHandlingUnitCode", DbType.AnsiString, value, arithOperator, "Pack Handling Unit Code" & arithOperator & " " & description, "PackHandlingUnitCode")
        End Sub

        Public Property PackHandlingUnitCode( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                ' The operator is ignored when reading, and String.Empty is the fallback.
                Return GetFilterValue(Of String)(ViewTableName, "PackHandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackHandlingUnitCode", DbType.AnsiString, value, arithOperator, "Pack Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "PackHandlingUnitCode")
            End Set
        End Property

        ''' <summary>
        ''' This follows the same pattern as SetPackHandlingUnitCode, but for the description key.
        ''' </summary>
        Public Sub SetPackHandlingUnitDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackHandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Pack Handling Unit Description" & arithOperator & " " & description, "PackHandlingUnitDescription")
        End Sub

        Public Property PackHandlingUnitDescription( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackHandlingUnitDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackHandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Pack Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "PackHandlingUnitDescription")
            End Set
        End Property

        'PackProductSize
        Public Sub SetPackProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' This is the scalar write to PackProductSizeId, which is the same key used by
            ' PackProductSizeIds and SetPackProductSizeIds.
            SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, value, arithOperator, "Pack Product Size" & arithOperator & " " & description, "PackProductSizeId")
        End Sub

        Public Property PackProductSizeId( _
            Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter returns 0 when the size filter is unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, value, arithOperator, "Pack Product Size " & arithOperator & " " & Convert.ToString(value), "PackProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' A single id stored through PackProductSizeId is returned here as a one-element list.
        ''' </summary>
        Public Property PackProductSizeIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter

                filterParam = GetFilterParameter(ViewTableName, "PackProductSizeId")

                If filterParam Is Nothing Then Return New List(Of Object)

                Dim values As List(Of Object) = New List(Of Object)

                If TypeOf filterParam.FieldValue Is IList Then
                    For Each p As Object In TryCast(filterParam.FieldValue, IList)
                        values.Add(p)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If

                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"Large"} give "Pack Product Size = (Large)". The label is
        ''' independent of what values holds.
        ''' </summary>
        Public Sub SetPackProductSizeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If Not codes Is Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Pack Product Size = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, values, "=", description, "PackProductSizeId")
        End Sub

        ''' <summary>
        ''' The size code is stored as AnsiString with the caller's operator, and the label is built
        ''' from the description argument.
        ''' </summary>
        Public Sub SetPackProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductSizeCode", DbType.AnsiString, value, arithOperator, "Pack Product Size Code" & arithOperator & " " & description, "PackProductSizeCode")
        End Sub

        Public Property PackProductSizeCode( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackProductSizeCode", DbType.AnsiString, value, arithOperator, "Pack Product Size Code " & arithOperator & " " & Convert.ToString(value), "PackProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' The label uses the caller's description rather than the value.
        ''' </summary>
        Public Sub SetPackProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductSizeDescription", DbType.AnsiString, value, arithOperator, "Pack Product Size Description" & arithOperator & " " & description, "PackProductSizeDescription")
        End Sub

        Public Property PackProductSizeDescription( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackProductSizeDescription", DbType.AnsiString, value, arithOperator, "Pack Product Size Description " & arithOperator & " " & Convert.ToString(value), "PackProductSizeDescription")
            End Set
        End Property

        'PackProductColour
        Public Sub SetPackProductColourId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' This is the scalar write to the PackProductColourId key, which is shared with the
            ' list members that follow.
            SetFilter(ViewTableName, "PackProductColourId", DbType.Int32, value, arithOperator, "Pack Product Colour" & arithOperator & " " & description, "PackProductColourId")
        End Sub

        Public Property PackProductColourId( _
            Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter returns 0 when no colour filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProductColourId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackProductColourId", DbType.Int32, value, arithOperator, "Pack Product Colour " & arithOperator & " " & Convert.ToString(value), "PackProductColourId")
            End Set
        End Property

        ''' <summary>
        ''' The getter copies a stored list, wraps a single stored id, and returns an empty list
        ''' when the field is unset.
        ''' </summary>
        Public Property PackProductColourIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter

                filterParam = GetFilterParameter(ViewTableName, "PackProductColourId")

                If filterParam Is Nothing Then Return New List(Of Object)

                Dim values As List(Of Object) = New List(Of Object)

                If TypeOf filterParam.FieldValue Is IList Then
                    For Each p As Object In TryCast(filterParam.FieldValue, IList)
                        values.Add(p)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If

                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackProductColourId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"Red","Green"} give "Pack Product Colour = (Red, Green)". Empty or
        ''' Nothing codes give an empty label.
        ''' </summary>
        Public Sub SetPackProductColourIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If Not codes Is Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Pack Product Colour = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "PackProductColourId", DbType.Int32, values, "=", description, "PackProductColourId")
        End Sub
        ''' <summary>
        ''' The label is the caption, then the operator directly after it, then the caller's
        ''' description.
        ''' </summary>
        Public Sub SetPackProductColourCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductColourCode", DbType.AnsiString, value, arithOperator, "Pack Product Colour Code" & arithOperator & " " & description, "PackProductColourCode")
        End Sub

        Public Property PackProductColourCode( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductColourCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackProductColourCode", DbType.AnsiString, value, arithOperator, "Pack Product Colour Code " & arithOperator & " " & Convert.ToString(value), "PackProductColourCode")
            End Set
        End Property

        ''' <summary>
        ''' This uses the same label pattern as SetPackProductColourCode, on the description key.
        ''' </summary>
        Public Sub SetPackProductColourDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductColourDescription", DbType.AnsiString, value, arithOperator, "Pack Product Colour Description" & arithOperator & " " & description, "PackProductColourDescription")
        End Sub

        Public Property PackProductColourDescription( _
            Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductColourDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackProductColourDescription", DbType.AnsiString, value, arithOperator, "Pack Product Colour Description " & arithOperator & " " & Convert.ToString(value), "PackProductColourDescription")
            End Set
        End Property

        'PackBrand
        Public Sub SetPackBrandId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' This is the scalar write to PackBrandId, which is also read by PackBrandIds.
            SetFilter(ViewTableName, "PackBrandId", DbType.Int32, value, arithOperator, "Pack Brand" & arithOperator & " " & description, "PackBrandId")
        End Sub

        Public Property PackBrandId( _
            Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter returns 0 when no brand filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackBrandId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackBrandId", DbType.Int32, value, arithOperator, "Pack Brand " & arithOperator & " " & Convert.ToString(value), "PackBrandId")
            End Set
        End Property

        ''' <summary>
        ''' A brand id set through PackBrandId comes back here as a single-element list.
        ''' </summary>
        Public Property PackBrandIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter

                filterParam = GetFilterParameter(ViewTableName, "PackBrandId")

                If filterParam Is Nothing Then Return New List(Of Object)

                Dim values As List(Of Object) = New List(Of Object)

                If TypeOf filterParam.FieldValue Is IList Then
                    For Each p As Object In TryCast(filterParam.FieldValue, IList)
                        values.Add(p)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If

                Return values
            End Get
            Set(value As List(Of Object))
                ' The list is stored without a label. SetPackBrandIds adds the "Pack Brand = (…)"
                ' text.
                SetFilter(ViewTableName, "PackBrandId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"BR1"} give "Pack Brand = (BR1)". Values alone decide the filter.
        ''' </summary>
        Public Sub SetPackBrandIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String

            If Not codes Is Nothing Then

                description = String.Join(", ", codes)

                If Len(description) > 0 Then
                    description = "Pack Brand = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If

            SetFilter(ViewTableName, "PackBrandId", DbType.Int32, values, "=", description, "PackBrandId")
        End Sub

        ''' <summary>
        ''' The brand code is stored as AnsiString. Its label joins the caption, the operator and
        ''' the caller's description.
        ''' </summary>
        Public Sub SetPackBrandCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackBrandCode", DbType.AnsiString, value, arithOperator, "Pack Brand Code" & arithOperator & " " & description, "PackBrandCode")
        End Sub

        Public Property PackBrandCode( _
           Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackBrandCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackBrandCode", DbType.AnsiString, value, arithOperator, "Pack Brand Code " & arithOperator & " " & Convert.ToString(value), "PackBrandCode")
            End Set
        End Property

        ''' <summary>
        ''' This is the same pattern for the brand description key.
        ''' </summary>
        Public Sub SetPackBrandDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackBrandDescription", DbType.AnsiString, value, arithOperator, "Pack Brand Description" & arithOperator & " " & description, "PackBrandDescription")
        End Sub

        Public Property PackBrandDescription( _
           Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackBrandDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackBrandDescription", DbType.AnsiString, value, arithOperator, "Pack Brand Description " & arithOperator & " " & Convert.ToString(value), "PackBrandDescription")
            End Set
        End Property

        'PackBatch
        Public Sub SetPackBatchId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Batch is exposed only as a single id with an operator here. There is no list or code
            ' form for this key.
            SetFilter(ViewTableName, "PackBatchId", DbType.Int32, value, arithOperator, "Pack Batch" & arithOperator & " " & description, "PackBatchId")
        End Sub

        Public Property PackBatchId( _
            Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter returns 0 when no batch filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackBatchId", 0)
            End Get
            Set(ByVal value As Integer)
                ' With the operator "=" and the value 12, the label becomes "Pack Batch = 12".
                SetFilter(ViewTableName, "PackBatchId", DbType.Int32, value, arithOperator, "Pack Batch " & arithOperator & " " & Convert.ToString(value), "PackBatchId")
            End Set
        End Property

        '!! End set the value of handling unit code wanted to display in the report

    End Class

#End Region

End Class
