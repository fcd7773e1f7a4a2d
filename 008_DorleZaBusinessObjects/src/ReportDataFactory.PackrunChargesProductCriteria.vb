' Adds product, produce, variety, packaging, grade, quantity, weight, rate and facility criteria
' to the packrun charges report arguments. Every criterion is stored through the inherited
' SetFilter under ViewTableName and a field name, with an operator and a display text built from
' either a caller description or the value itself. Single-value Set methods and
' operator-parameterised properties write one value. The Ids properties and SetXIds methods write
' a list to the same field names, and the Ids getters turn whatever is stored back into a fresh
' list. The _DataSource properties supply combo lists and need mSysArgs to be set first; otherwise
' they return Nothing.
Imports Torvovia.Core
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class PackrunChargesReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Stores a list of product ids as one equality filter on ProductId, with display text
        ''' built only from the codes list. The ids and codes are separate lists, so the text shows
        ''' whatever codes are passed, not the ids. Example: codes {"A1", "B2"} give "Product = (A1,
        ''' B2)".
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim fullExpression As String
            ' Null codes and an empty codes list both end with empty display text: an empty list
            ' joins to a zero-length string, so the label is never added.
            If codes IsNot Nothing Then
                fullExpression = String.Join(", ", codes)
                ' The label is added only when something was joined, so no bare "Product = ()"
                ' text can result.
                If Len(fullExpression) > 0 Then fullExpression = "Product = (" & fullExpression & ")"
            Else
                fullExpression = String.Empty
            End If
            ' Each member for a given field passes the same ViewTableName and field name pair,
            ' which is how the getters reach what the setters stored.
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", fullExpression, "ProductId")
        End Sub

        ''' <summary>
        ''' Stores the value but shows the caller's description. SetProductCode("P10", "Pears",
        ''' "&gt;=") stores "P10" with operator "&gt;=" and text "Product Code&gt;= Pears", with no
        ''' space before the operator.
        ''' </summary>
        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=") 'Product Code
            SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub
        ''' <summary>
        ''' Parameterised property: ProductCode = "P10" uses "=", while ProductCode("&lt;&gt;") =
        ''' "P10" picks the operator. Only the setter uses the operator; the getter returns the
        ''' stored value whatever operator is passed.
        ''' </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty when no ProductCode filter has been set, so an empty
                ' result cannot be told apart from a filter on an empty string.
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                ' With no separate description, the display text shows the raw value, e.g.
                ' "Product Code = P10". A Nothing value adds nothing to the text, because & treats
                ' Nothing as empty.
                SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetProductCode, aimed at ProductDescription. The operator is passed to
        ''' SetFilter as given, with no check here.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=") 'Product Description
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                ' Reads the stored description value, not the display text; the default is
                ' String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' Stores one integer produce id; the description gives the readable text, e.g.
        ''' SetProduceId(7, "Apples") gives "Produce= Apples".
        ''' </summary>
        Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=") 'Produce
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no ProduceId filter exists, so 0 also stands for "not filtered".
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(value As Integer)
                ' Convert.ToString turns the id into text, so ProduceId = 7 shows "Produce = 7"
                ' rather than a name.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property
        ''' <summary>
        ''' Supplies the rows for a produce selection combo.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                ' Without mSysArgs no Produce object can be built, so the combo receives Nothing.
                If mSysArgs Is Nothing Then Return Nothing
                ' A new Produce object is built and FetchListForComboControl is called again on
                ' every read; nothing is cached in this class.
                Return (New Produce(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Lets callers read and write a multi-select of produce ids on the same ProduceId field
        ''' that ProduceId and SetProduceIds use.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
                ' With no filter the result is an empty list rather than Nothing, so callers can
                ' loop without a null check.
                If fp Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' A list-valued entry, such as one written by SetProduceIds or this setter, is
                ' copied item by item into a new list, so changing the returned list leaves the
                ' stored filter as it was.
                If TypeOf (fp.FieldValue) Is IList Then
                    For Each item In CType(fp.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    ' A single value, such as one written by SetProduceId, comes back as a
                    ' one-item list. A stored Nothing also lands here, since TypeOf Nothing Is
                    ' IList is False, giving a list that holds one Nothing.
                    result.Add(fp.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and passes no display text, unlike SetProduceIds, which
                ' also builds text from the codes.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-select form for ProduceId: codes {"APL", "PER"} give "Produce = (APL, PER)". The
        ''' values are not converted here; only DbType.Int32 is declared for them.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim fullExpression As String
            If codes IsNot Nothing Then
                fullExpression = String.Join(", ", codes)
                If Len(fullExpression) > 0 Then fullExpression = "Produce = (" & fullExpression & ")"
            Else
                fullExpression = String.Empty
            End If
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", fullExpression, "ProduceId")
        End Sub

        ''' <summary>
        ''' Code filter on ProduceCode; the display text is "Produce Code" followed directly by the
        ''' operator and then the description.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=") 'Produce Code
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub
        ''' <summary>
        ''' The operator argument only matters when assigning. ProduceCode("&gt;") read back gives
        ''' the same result as ProduceCode.
        ''' </summary>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                ' The display text echoes the value, e.g. ProduceCode = "APL" shows "Produce Code
                ' = APL".
                SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property

        ''' <summary>
        ''' Description filter on ProduceDescription, stored as DbType.String with the caller's
        ''' operator.
        ''' </summary>
        Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=") 'Produce Description
            SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                ' Empty string when nothing has been set.
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single variety id filter; SetVarietyId(3, "Gala") shows "Variety= Gala".
        ''' </summary>
        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=") 'Variety
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 means no VarietyId filter has been set.
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(value As Integer)
                ' Shows the numeric id in the text, e.g. "Variety = 3".
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property
        ''' <summary>
        ''' Combo rows for varieties, built the same way as Produce_DataSource.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                ' A new Variety object is built on each read, so each access calls
                ' FetchListForComboControl again.
                Return (New Variety(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List view of the VarietyId entry, shared with VarietyId and SetVarietyIds.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
                If fp Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' Strings are not IList, so only real list values are split into items; anything
                ' else becomes one item.
                If TypeOf (fp.FieldValue) Is IList Then
                    For Each item In CType(fp.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(fp.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Replaces the VarietyId entry with a plain "=" list and no display text.
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"GAL"} give "Variety = (GAL)"; null or empty codes give empty text while the ids
        ''' are still stored.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim fullExpression As String
            If codes IsNot Nothing Then
                fullExpression = String.Join(", ", codes)
                If Len(fullExpression) > 0 Then fullExpression = "Variety = (" & fullExpression & ")"
            Else
                fullExpression = String.Empty
            End If
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", fullExpression, "VarietyId")
        End Sub

        ''' <summary>
        ''' Code filter on VarietyCode with the description as display text.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=") 'Variety Code
            SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                ' The display text uses the value and the chosen operator with spaces on both
                ' sides.
                SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        ''' <summary>
        ''' Description filter on VarietyDescription; the operator is taken as given.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=") 'Variety Description
            SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                ' Empty string when no VarietyDescription filter exists.
                Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single packaging material id filter, shown as "Packaging Material" plus the operator and
        ''' description.
        ''' </summary>
        Public Sub SetPackagingMaterialId(value As Integer, description As String, Optional arithOperator As String = "=") 'Packaging Material
            SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, arithOperator, "Packaging Material" & arithOperator & " " & description, "PackagingMaterialId")
        End Sub
        Public Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 when no PackagingMaterialId filter has been set.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackagingMaterialId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, arithOperator, "Packaging Material " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialId")
            End Set
        End Property
        ''' <summary>
        ''' Combo rows for packaging materials; Nothing until mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property PackagingMaterial_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New PackagingMaterial(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List form of the PackagingMaterialId entry; it always returns a new list, never Nothing.
        ''' </summary>
        Public Property PackagingMaterialIds As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "PackagingMaterialId")
                If fp Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' A list entry is copied; a single entry, such as one written by
                ' PackagingMaterialId, is wrapped as one item.
                If TypeOf (fp.FieldValue) Is IList Then
                    For Each item In CType(fp.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(fp.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no display text.
                SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-select form for PackagingMaterialId.
        ''' </summary>
        Public Sub SetPackagingMaterialIds(values As List(Of Object), codes As List(Of Object))
            Dim fullExpression As String
            If codes IsNot Nothing Then
                fullExpression = String.Join(", ", codes)
                ' Codes {"BOX", "LID"} give "Packaging Material = (BOX, LID)".
                If Len(fullExpression) > 0 Then fullExpression = "Packaging Material = (" & fullExpression & ")"
            Else
                fullExpression = String.Empty
            End If
            SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, values, "=", fullExpression, "PackagingMaterialId")
        End Sub

        ''' <summary>
        ''' Code filter on PackagingMaterialCode with the caller's description as text.
        ''' </summary>
        Public Sub SetPackagingMaterialCode(value As String, description As String, Optional arithOperator As String = "=") 'Packaging Material Code
            SetFilter(ViewTableName, "PackagingMaterialCode", DbType.String, value, arithOperator, "Packaging Material Code" & arithOperator & " " & description, "PackagingMaterialCode")
        End Sub
        Public Property PackagingMaterialCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialCode", String.Empty)
            End Get
            Set(value As String)
                ' The text shows the raw code, e.g. "Packaging Material Code = BOX".
                SetFilter(ViewTableName, "PackagingMaterialCode", DbType.String, value, arithOperator, "Packaging Material Code " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialCode")
            End Set
        End Property

        ''' <summary>
        ''' Description filter on PackagingMaterialDescription.
        ''' </summary>
        Public Sub SetPackagingMaterialDescription(value As String, description As String, Optional arithOperator As String = "=") 'Packaging Material Description
            SetFilter(ViewTableName, "PackagingMaterialDescription", DbType.String, value, arithOperator, "Packaging Material Description" & arithOperator & " " & description, "PackagingMaterialDescription")
        End Sub
        Public Property PackagingMaterialDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialDescription", String.Empty)
            End Get
            Set(value As String)
                ' The operator passed in the property index goes into both the stored filter and
                ' its text.
                SetFilter(ViewTableName, "PackagingMaterialDescription", DbType.String, value, arithOperator, "Packaging Material Description " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single id filter for packaging material sets.
        ''' </summary>
        Public Sub SetPackagingMaterialSetId(value As Integer, description As String, Optional arithOperator As String = "=") 'Packaging Material Set
            SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, value, arithOperator, "Packaging Material Set" & arithOperator & " " & description, "PackagingMaterialSetId")
        End Sub
        Public Property PackagingMaterialSetId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no PackagingMaterialSetId filter exists.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackagingMaterialSetId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, value, arithOperator, "Packaging Material Set " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSetId")
            End Set
        End Property
        ''' <summary>
        ''' Combo rows for packaging material sets; a new PackagingMaterialSet object is built on
        ''' each read.
        ''' </summary>
        Public ReadOnly Property PackagingMaterialSet_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New PackagingMaterialSet(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List form of the PackagingMaterialSetId entry, read the same way as ProduceIds.
        ''' </summary>
        Public Property PackagingMaterialSetIds As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "PackagingMaterialSetId")
                If fp Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' Only values that implement IList are split; any other stored value becomes a
                ' single item.
                If TypeOf (fp.FieldValue) Is IList Then
                    For Each item In CType(fp.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(fp.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Writes the set ids with "=" and no display text.
                SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"S1", "S2"} give "Packaging Material Set = (S1, S2)"; null codes leave the text
        ''' empty.
        ''' </summary>
        Public Sub SetPackagingMaterialSetIds(values As List(Of Object), codes As List(Of Object))
            Dim fullExpression As String
            If codes IsNot Nothing Then
                fullExpression = String.Join(", ", codes)
                If Len(fullExpression) > 0 Then fullExpression = "Packaging Material Set = (" & fullExpression & ")"
            Else
                fullExpression = String.Empty
            End If
            SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, values, "=", fullExpression, "PackagingMaterialSetId")
        End Sub

        ''' <summary>
        ''' Code filter on PackagingMaterialSetCode with the description as text.
        ''' </summary>
        Public Sub SetPackagingMaterialSetCode(value As String, description As String, Optional arithOperator As String = "=") 'Packaging Material Set Code
            SetFilter(ViewTableName, "PackagingMaterialSetCode", DbType.String, value, arithOperator, "Packaging Material Set Code" & arithOperator & " " & description, "PackagingMaterialSetCode")
        End Sub
        Public Property PackagingMaterialSetCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialSetCode", String.Empty)
            End Get
            Set(value As String)
                ' The text shows the value, e.g. "Packaging Material Set Code = S1".
                SetFilter(ViewTableName, "PackagingMaterialSetCode", DbType.String, value, arithOperator, "Packaging Material Set Code " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSetCode")
            End Set
        End Property

        ''' <summary>
        ''' Description filter on PackagingMaterialSetDescription.
        ''' </summary>
        Public Sub SetPackagingMaterialSetDescription(value As String, description As String, Optional arithOperator As String = "=") 'Packaging Material Set Description
            SetFilter(ViewTableName, "PackagingMaterialSetDescription", DbType.String, value, arithOperator, "Packaging Material Set Description" & arithOperator & " " & description, "PackagingMaterialSetDescription")
        End Sub
        Public Property PackagingMaterialSetDescription(Optional arithOperator As String = "=") As String
            Get
                ' Empty string when nothing has been stored for this field.
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialSetDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackagingMaterialSetDescription", DbType.String, value, arithOperator, "Packaging Material Set Description " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSetDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single grade id filter; SetGradeId(2, "Class 1") shows "Grade= Class 1".
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=") 'Grade
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 when no GradeId filter has been set.
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property
        ''' <summary>
        ''' Combo rows for grades, or Nothing when mSysArgs is missing.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Grade(mSysArgs)).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List form of the GradeId entry, shared with GradeId and SetGradeIds.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")
                If fp Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' A list entry is copied item by item; a single id becomes a one-item list.
                If TypeOf (fp.FieldValue) Is IList Then
                    For Each item In CType(fp.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(fp.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Writes the grade ids with "=" and no display text.
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-select form for GradeId.
        ''' </summary>
        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim fullExpression As String
            If codes IsNot Nothing Then
                fullExpression = String.Join(", ", codes)
                ' Codes {"C1"} give "Grade = (C1)"; an empty codes list leaves the text empty.
                If Len(fullExpression) > 0 Then fullExpression = "Grade = (" & fullExpression & ")"
            Else
                fullExpression = String.Empty
            End If
            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", fullExpression, "GradeId")
        End Sub

        ''' <summary>
        ''' Code filter on GradeCode with the description as text.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=") 'Grade Code
            SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub
        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                ' The text shows the value with the operator, e.g. "Grade Code = C1".
                SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        ''' <summary>
        ''' Description filter on GradeDescription.
        ''' </summary>
        Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=") 'Grade Description
            SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
        End Sub
        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(value As String)
                ' The display text repeats the stored value, so it matches what is filtered on.
                SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Quantity, where the operator matters most: SetQuantity(12.5D, "12.5",
        ''' "&gt;") stores 12.5 with "&gt;" and shows "Quantity&gt; 12.5".
        ''' </summary>
        Public Sub SetQuantity(value As Decimal, description As String, Optional arithOperator As String = "=") 'Quantity
            SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub
        Public Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                ' Returns 0 when no Quantity filter exists, which is also a valid quantity, so a
                ' filter set to 0 reads back the same as no filter.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Quantity", 0)
            End Get
            Set(value As Decimal)
                ' Convert.ToString on a Decimal uses the current culture, so 12.5 may show as
                ' "12,5" in the text while the stored value stays a Decimal.
                SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Weight, built like SetQuantity.
        ''' </summary>
        Public Sub SetWeight(value As Decimal, description As String, Optional arithOperator As String = "=") 'Weight
            SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, "Weight")
        End Sub
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                ' 0 when no Weight filter has been set.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Weight", 0)
            End Get
            Set(value As Decimal)
                ' Same culture-dependent formatting of the value as Quantity.
                SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight " & arithOperator & " " & Convert.ToString(value), "Weight")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter on Rate with the caller's operator and description.
        ''' </summary>
        Public Sub SetRate(value As Decimal, description As String, Optional arithOperator As String = "=") 'Rate
            SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate" & arithOperator & " " & description, "Rate")
        End Sub
        Public Property Rate(Optional arithOperator As String = "=") As Decimal
            Get
                ' 0 when no Rate filter exists.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Rate", 0)
            End Get
            Set(value As Decimal)
                ' The operator index lets callers write, for example, Rate("<=") = 1.5D for an
                ' upper bound.
                SetFilter(ViewTableName, "Rate", DbType.Decimal, value, arithOperator, "Rate " & arithOperator & " " & Convert.ToString(value), "Rate")
            End Set
        End Property


        ''' <summary>
        ''' Facility ids are set and read only as a list; they are stored on FacilityId as
        ''' DbType.Int32.
        ''' </summary>
        Public Property FacilityIds As List(Of Object)
            Get
                ' Uses the same FacilityId field name as the setter below, so it reads back what
                ' that setter stored.
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "FacilityId")
                If fp Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' A list value is copied into a new list; any other stored value becomes a single
                ' item.
                If TypeOf (fp.FieldValue) Is IList Then
                    For Each item In CType(fp.FieldValue, System.Collections.IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(fp.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Stores the facility ids with "=" and no display text.
                SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
            End Set
        End Property

    End Class

End Class
