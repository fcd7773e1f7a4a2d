' Holds the filter criteria for a sub-pack pivot report as a class nested in ReportDataFactory.
' Every criterion is stored through the inherited SetFilter, GetFilterParameter and GetFilterValue
' calls, keyed by ViewTableName plus a field name such as PackGradeId. Each field pairs a typed
' property, whose setter builds a readable label from the value itself, with a SetX method that
' takes the label text from the caller; both write the same key. ID fields also get a list
' property and a SetXIds method over that same key, so a single ID and a list of IDs are two views
' of one filter entry. The _DataSource properties return DataTables built from mSysArgs for
' offering choices.
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class SubPackPivotReportCriteriaArguments : Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Reads and writes the SubProductId filter as a list, so a multi-select criterion is set
        ''' in one call; it shares its key with SetSubProductIds.
        ''' </summary>
        Public Property SubProductIds() As List(Of Object)
            Get
                ' Fetches the whole parameter rather than a typed value because the stored
                ' FieldValue may be either a single object or a list.
                Dim filterParameter = Me.GetFilterParameter(ViewTableName, "SubProductId")
                ' With no SubProductId filter present, a new empty list comes back, so callers can
                ' loop over the result without a null check.
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' A list value is copied element by element; for example, a stored list of 3, 7
                ' and 9 gives back a new three-item list holding 3, 7 and 9.
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each lValue As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(lValue)
                    Next
                Else
                    ' Any other single value becomes a one-item list. A stored Nothing is not an
                    ' IList, so it yields a list holding one Nothing rather than an empty list.
                    values.Add(filterParameter.FieldValue)
                End If
                ' The list is built fresh on each read, so adding to or removing from it does not
                ' change the stored filter; assign it back through the setter to apply a change.
                Return values
            End Get
            Set(value As List(Of Object))
                ' Passes no operator or label, so both are left to SetFilter's defaults; use
                ' SetSubProductIds when the report should show readable codes.
                Me.SetFilter(ViewTableName, "SubProductId", DbType.Int32, value)
            End Set
        End Property
        ''' <summary>
        ''' Only values feed the filter and only codes feed the label, so the two lists are not
        ''' paired by position here; codes "A1" and "B2" give the label "Sub Product = (A1, B2)".
        ''' </summary>
        Public Sub SetSubProductIds(values As List(Of Object), codes As List(Of Object))
            Dim lvDesc As String
            If codes IsNot Nothing Then
                lvDesc = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so the label stays empty instead
                ' of becoming "Sub Product = ()"; a Nothing codes list reaches the same empty
                ' label through the Else branch.
                If Len(lvDesc) > 0 Then lvDesc = "Sub Product = (" & lvDesc & ")"
            Else
                lvDesc = String.Empty
            End If
            ' The skipped argument leaves the operator at SetFilter's own default, while the label
            ' and the SubProductId name fill the last two slots.
            Me.SetFilter(ViewTableName, "SubProductId", DbType.Int32, values, ,
                lvDesc, "SubProductId")
        End Sub

        ''' <summary>
        ''' The caller passes the matched value and the label text separately. With description
        ''' "Large" and the default operator, the label is built as "Sub Product Code" &amp; "="
        ''' &amp; " " &amp; "Large", giving "Sub Product Code= Large".
        ''' </summary>
        Public Sub SetSubProductCode(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SubProductCode", DbType.String, value, arithOperator,
                "Sub Product Code" & arithOperator & " " & description, "SubProductCode")
        End Sub
        ''' <summary>
        ''' The operator is a property argument, so a caller writes SubProductCode("&lt;&gt;") =
        ''' "AB" to store a not-equal filter; reading returns String.Empty when no filter exists.
        ''' </summary>
        Public Property SubProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SubProductCode", String.Empty)
            End Get
            Set(value As String)
                ' Builds the label from the value itself: SubProductCode("<>") = "AB" yields "Sub
                ' Product Code <> AB". A Nothing value prints as an empty string through
                ' Convert.ToString.
                Me.SetFilter(ViewTableName, "SubProductCode", DbType.String, value, arithOperator,
                    "Sub Product Code " & arithOperator & " " & Convert.ToString(value), "SubProductCode")
            End Set
        End Property
        ''' <summary>
        ''' Works like SetSubProductCode but targets the SubProductDescription field as a string,
        ''' with the caller's description placed after the operator.
        ''' </summary>
        Public Sub SetSubProductDescription(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SubProductDescription", DbType.String, value, arithOperator,
                "Sub Product Description" & arithOperator & " " & description, "SubProductDescription")
        End Sub
        Public Property SubProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty, so an absent filter and a filter set to an empty
                ' string read the same.
                Return Me.GetFilterValue(Of String)(ViewTableName, "SubProductDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SubProductDescription", DbType.String, value, arithOperator,
                    "Sub Product Description " & arithOperator & " " & Convert.ToString(value), "SubProductDescription")
            End Set
        End Property
        ''' <summary>
        ''' Filters SubProductQuantity as Int32, so comparison operators such as "&gt;=" apply; the
        ''' label uses the caller's description, not the number.
        ''' </summary>
        Public Sub SetSubProductQuantity(value As Integer, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SubProductQuantity", DbType.Int32, value, arithOperator,
                "Sub Product Quantity" & arithOperator & " " & description, "SubProductQuantity")
        End Sub
        Public Property SubProductQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Falls back to 0, so an unset quantity and a filter of exactly 0 read the same;
                ' check GetFilterParameter when that difference matters.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SubProductQuantity", 0)
            End Get
            Set(value As Integer)
                ' Convert.ToString renders the integer, so a value of 25 with "<" is labelled "Sub
                ' Product Quantity < 25".
                Me.SetFilter(ViewTableName, "SubProductQuantity", DbType.Int32, value, arithOperator,
                    "Sub Product Quantity " & arithOperator & " " & Convert.ToString(value), "SubProductQuantity")
            End Set
        End Property
        ''' <summary>
        ''' Sets a single PackrunId criterion with caller-provided label text; it writes the same
        ''' PackrunId key that PackrunIds and SetPackrunIds use.
        ''' </summary>
        Public Sub SetPackrunId(value As Integer, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator,
                "Packrun" & arithOperator & " " & description, "PackrunId")
        End Sub
        ''' <summary>
        ''' Scalar view of the entry that PackrunIds also reads, so a value of 12 set here reads
        ''' back from PackrunIds as a one-item list holding 12.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackrunId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator,
                    "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property
        ''' <summary>
        ''' List view of the PackrunId filter, normalised as in SubProductIds: an absent entry gives
        ''' an empty list, a list value is copied and a single value is wrapped.
        ''' </summary>
        Public Property PackrunIds() As List(Of Object)
            Get
                Dim filterParameter = Me.GetFilterParameter(ViewTableName, "PackrunId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each lValue As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(lValue)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Because reads return copies, replacing the whole list through this setter is how
                ' the stored list changes.
                Me.SetFilter(ViewTableName, "PackrunId", DbType.Int32, value)
            End Set
        End Property
        ''' <summary>
        ''' Prefixes the comma-joined codes with "Packrun = (", so codes 101 and 102 produce
        ''' "Packrun = (101, 102)"; the label is empty when codes is Nothing or joins to nothing.
        ''' </summary>
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim lvDesc As String
            If codes IsNot Nothing Then
                lvDesc = String.Join(", ", codes)
                If Len(lvDesc) > 0 Then lvDesc = "Packrun = (" & lvDesc & ")"
            Else
                lvDesc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, ,
                lvDesc, "PackrunId")
        End Sub

        ''' <summary>
        ''' Filters PackrunCode as a string; this class offers only single-value setters for
        ''' PackrunCode, with no list variant.
        ''' </summary>
        Public Sub SetPackrunCode(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator,
                "Packrun Code" & arithOperator & " " & description, "PackrunCode")
        End Sub
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackrunCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator,
                    "Packrun Code " & arithOperator & " " & Convert.ToString(value), "PackrunCode")
            End Set
        End Property
        ''' <summary>
        ''' Pack grade follows the ID pattern: a scalar setter and property, a data source, a list
        ''' property and a labelled list setter, all on the PackGradeId key.
        ''' </summary>
        Public Sub SetPackGradeId(value As Integer, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackGradeId", DbType.Int32, value, arithOperator,
                "Pack Grade" & arithOperator & " " & description, "PackGradeId")
        End Sub
        Public Property PackGradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackGradeId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PackGradeId", DbType.Int32, value, arithOperator,
                    "Pack Grade " & arithOperator & " " & Convert.ToString(value), "PackGradeId")
            End Set
        End Property
        ''' <summary>
        ''' Passes mSysArgs, the view, the PackGradeId field and the "Pack Grade" caption to
        ''' GetDataTableGroupedByFieldName to get the table a picker can bind to.
        ''' </summary>
        Public ReadOnly Property PackGrade_DataSource As DataTable
            Get
                ' Returns Nothing rather than calling into the data layer when mSysArgs is not
                ' set, so a bound control must accept an absent table.
                If mSysArgs Is Nothing Then Return Nothing Else Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackGradeId", "Pack Grade")
            End Get
        End Property

        ''' <summary>
        ''' Same copy-and-wrap reading as the other list properties; a value set by PackGradeId
        ''' comes back here as one item.
        ''' </summary>
        Public Property PackGradeIds() As List(Of Object)
            Get
                Dim filterParameter = Me.GetFilterParameter(ViewTableName, "PackGradeId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each lValue As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(lValue)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PackGradeId", DbType.Int32, value)
            End Set
        End Property
        ''' <summary>
        ''' Grade codes "A" and "B" give the label "Pack Grade = (A, B)", while values carries the
        ''' IDs actually matched.
        ''' </summary>
        Public Sub SetPackGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim lvDesc As String
            If codes IsNot Nothing Then
                lvDesc = String.Join(", ", codes)
                If Len(lvDesc) > 0 Then lvDesc = "Pack Grade = (" & lvDesc & ")"
            Else
                lvDesc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PackGradeId", DbType.Int32, values, ,
                lvDesc, "PackGradeId")
        End Sub

        ''' <summary>
        ''' String filter on PackGradeCode; the label joins the operator straight onto "Pack Grade
        ''' Code" and then adds a space and the caller's description.
        ''' </summary>
        Public Sub SetPackGradeCode(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackGradeCode", DbType.String, value, arithOperator,
                "Pack Grade Code" & arithOperator & " " & description, "PackGradeCode")
        End Sub
        Public Property PackGradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackGradeCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackGradeCode", DbType.String, value, arithOperator,
                    "Pack Grade Code " & arithOperator & " " & Convert.ToString(value), "PackGradeCode")
            End Set
        End Property
        Public Sub SetPackGradeDescription(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackGradeDescription", DbType.String, value, arithOperator,
                "Pack Grade Description" & arithOperator & " " & description, "PackGradeDescription")
        End Sub
        ''' <summary>
        ''' Shares the "=" default for the operator; reading falls back to String.Empty when no
        ''' PackGradeDescription filter is stored.
        ''' </summary>
        Public Property PackGradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackGradeDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackGradeDescription", DbType.String, value, arithOperator,
                    "Pack Grade Description " & arithOperator & " " & Convert.ToString(value), "PackGradeDescription")
            End Set
        End Property
        ''' <summary>
        ''' Pack variety repeats the grade pattern on the PackVarietyId key, with its own data
        ''' source and list members below.
        ''' </summary>
        Public Sub SetPackVarietyId(value As Integer, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, value, arithOperator,
                "Pack Variety" & arithOperator & " " & description, "PackVarietyId")
        End Sub
        Public Property PackVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackVarietyId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, value, arithOperator,
                    "Pack Variety " & arithOperator & " " & Convert.ToString(value), "PackVarietyId")
            End Set
        End Property
        ''' <summary>
        ''' Built the same way as PackGrade_DataSource but over PackVarietyId with the "Pack
        ''' Variety" caption; it returns Nothing until mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property PackVariety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing Else Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackVarietyId", "Pack Variety")
            End Get
        End Property

        ''' <summary>
        ''' Reads the PackVarietyId entry as a list; an absent entry gives an empty list, never
        ''' Nothing.
        ''' </summary>
        Public Property PackVarietyIds() As List(Of Object)
            Get
                Dim filterParameter = Me.GetFilterParameter(ViewTableName, "PackVarietyId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each lValue As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(lValue)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, value)
            End Set
        End Property
        ''' <summary>
        ''' A Nothing codes list still sets the filter from values, only with an empty label.
        ''' </summary>
        Public Sub SetPackVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim lvDesc As String
            If codes IsNot Nothing Then
                lvDesc = String.Join(", ", codes)
                If Len(lvDesc) > 0 Then lvDesc = "Pack Variety = (" & lvDesc & ")"
            Else
                lvDesc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, values, ,
                lvDesc, "PackVarietyId")
        End Sub

        ''' <summary>
        ''' Filters PackVarietyCode as a string with a caller-supplied label; the property below
        ''' builds its label from the value instead.
        ''' </summary>
        Public Sub SetPackVarietyCode(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackVarietyCode", DbType.String, value, arithOperator,
                "Pack Variety Code" & arithOperator & " " & description, "PackVarietyCode")
        End Sub
        Public Property PackVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackVarietyCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackVarietyCode", DbType.String, value, arithOperator,
                    "Pack Variety Code " & arithOperator & " " & Convert.ToString(value), "PackVarietyCode")
            End Set
        End Property
        Public Sub SetPackVarietyDescription(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackVarietyDescription", DbType.String, value, arithOperator,
                "Pack Variety Description" & arithOperator & " " & description, "PackVarietyDescription")
        End Sub
        ''' <summary>
        ''' Setting PackVarietyDescription("&lt;&gt;") = "Red" stores the label "Pack Variety
        ''' Description &lt;&gt; Red".
        ''' </summary>
        Public Property PackVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackVarietyDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackVarietyDescription", DbType.String, value, arithOperator,
                    "Pack Variety Description " & arithOperator & " " & Convert.ToString(value), "PackVarietyDescription")
            End Set
        End Property
        ''' <summary>
        ''' Pack produce follows the same ID pattern on the PackProduceId key.
        ''' </summary>
        Public Sub SetPackProduceId(value As Integer, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackProduceId", DbType.Int32, value, arithOperator,
                "Pack Produce" & arithOperator & " " & description, "PackProduceId")
        End Sub
        Public Property PackProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackProduceId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PackProduceId", DbType.Int32, value, arithOperator,
                    "Pack Produce " & arithOperator & " " & Convert.ToString(value), "PackProduceId")
            End Set
        End Property
        ''' <summary>
        ''' Built over PackProduceId with the "Pack Produce" caption; like the other data sources it
        ''' needs mSysArgs, or it returns Nothing.
        ''' </summary>
        Public ReadOnly Property PackProduce_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing Else Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackProduceId", "Pack Produce")
            End Get
        End Property

        ''' <summary>
        ''' Shares the PackProduceId key with PackProduceId, so the two views always read the same
        ''' stored entry.
        ''' </summary>
        Public Property PackProduceIds() As List(Of Object)
            Get
                Dim filterParameter = Me.GetFilterParameter(ViewTableName, "PackProduceId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each lValue As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(lValue)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PackProduceId", DbType.Int32, value)
            End Set
        End Property
        ''' <summary>
        ''' Codes 5 and 6 give the label "Pack Produce = (5, 6)"; the operator slot is left to
        ''' SetFilter's default.
        ''' </summary>
        Public Sub SetPackProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim lvDesc As String
            If codes IsNot Nothing Then
                lvDesc = String.Join(", ", codes)
                If Len(lvDesc) > 0 Then lvDesc = "Pack Produce = (" & lvDesc & ")"
            Else
                lvDesc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PackProduceId", DbType.Int32, values, ,
                lvDesc, "PackProduceId")
        End Sub

        ''' <summary>
        ''' String filter on PackProduceCode with the caller's description appended after the
        ''' operator and a space.
        ''' </summary>
        Public Sub SetPackProduceCode(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackProduceCode", DbType.String, value, arithOperator,
                "Pack Produce Code" & arithOperator & " " & description, "PackProduceCode")
        End Sub
        Public Property PackProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackProduceCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackProduceCode", DbType.String, value, arithOperator,
                    "Pack Produce Code " & arithOperator & " " & Convert.ToString(value), "PackProduceCode")
            End Set
        End Property
        ''' <summary>
        ''' Same as SetPackProduceCode but on the PackProduceDescription field.
        ''' </summary>
        Public Sub SetPackProduceDescription(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackProduceDescription", DbType.String, value, arithOperator,
                "Pack Produce Description" & arithOperator & " " & description, "PackProduceDescription")
        End Sub
        Public Property PackProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackProduceDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PackProduceDescription", DbType.String, value, arithOperator,
                    "Pack Produce Description " & arithOperator & " " & Convert.ToString(value), "PackProduceDescription")
            End Set
        End Property
        ''' <summary>
        ''' Sub pack variety uses its own SubPackVarietyId key, separate from PackVarietyId, so
        ''' filtering one does not set the other.
        ''' </summary>
        Public Sub SetSubPackVarietyId(value As Integer, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SubPackVarietyId", DbType.Int32, value, arithOperator,
                "Sub Pack Variety" & arithOperator & " " & description, "SubPackVarietyId")
        End Sub
        Public Property SubPackVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SubPackVarietyId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "SubPackVarietyId", DbType.Int32, value, arithOperator,
                    "Sub Pack Variety " & arithOperator & " " & Convert.ToString(value), "SubPackVarietyId")
            End Set
        End Property
        ''' <summary>
        ''' Built over SubPackVarietyId with the "Sub Pack Variety" caption; it returns Nothing
        ''' until mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property SubPackVariety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing Else Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "SubPackVarietyId", "Sub Pack Variety")
            End Get
        End Property

        ''' <summary>
        ''' Copy-and-wrap list view of SubPackVarietyId; changing the returned list has no effect
        ''' until it is assigned back.
        ''' </summary>
        Public Property SubPackVarietyIds() As List(Of Object)
            Get
                Dim filterParameter = Me.GetFilterParameter(ViewTableName, "SubPackVarietyId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each lValue As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(lValue)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "SubPackVarietyId", DbType.Int32, value)
            End Set
        End Property
        ''' <summary>
        ''' An empty codes list gives an empty label rather than "Sub Pack Variety = ()".
        ''' </summary>
        Public Sub SetSubPackVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim lvDesc As String
            If codes IsNot Nothing Then
                lvDesc = String.Join(", ", codes)
                If Len(lvDesc) > 0 Then lvDesc = "Sub Pack Variety = (" & lvDesc & ")"
            Else
                lvDesc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "SubPackVarietyId", DbType.Int32, values, ,
                lvDesc, "SubPackVarietyId")
        End Sub

        ''' <summary>
        ''' String filter on SubPackVarietyCode; passing "&lt;&gt;" as arithOperator labels it "Sub
        ''' Pack Variety Code&lt;&gt; " followed by the description.
        ''' </summary>
        Public Sub SetSubPackVarietyCode(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SubPackVarietyCode", DbType.String, value, arithOperator,
                "Sub Pack Variety Code" & arithOperator & " " & description, "SubPackVarietyCode")
        End Sub
        Public Property SubPackVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SubPackVarietyCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SubPackVarietyCode", DbType.String, value, arithOperator,
                    "Sub Pack Variety Code " & arithOperator & " " & Convert.ToString(value), "SubPackVarietyCode")
            End Set
        End Property
        Public Sub SetSubPackVarietyDescription(value As String, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SubPackVarietyDescription", DbType.String, value, arithOperator,
                "Sub Pack Variety Description" & arithOperator & " " & description, "SubPackVarietyDescription")
        End Sub
        ''' <summary>
        ''' Reads back with an empty-string fallback, the same as the other string criteria.
        ''' </summary>
        Public Property SubPackVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SubPackVarietyDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SubPackVarietyDescription", DbType.String, value, arithOperator,
                    "Sub Pack Variety Description " & arithOperator & " " & Convert.ToString(value), "SubPackVarietyDescription")
            End Set
        End Property
        ''' <summary>
        ''' Sub pack grade has its own SubPackGradeId key, apart from PackGradeId; this class gives
        ''' it a scalar setter, a property and a data source but no list members.
        ''' </summary>
        Public Sub SetSubPackGradeId(value As Integer, description As String,
                                    Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SubPackGradeId", DbType.Int32, value, arithOperator,
                "Sub Pack Grade" & arithOperator & " " & description, "SubPackGradeId")
        End Sub
        ''' <summary>
        ''' Reads SubPackGradeId with 0 as the fallback, so an unset filter reads as 0.
        ''' </summary>
        Public Property SubPackGradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SubPackGradeId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "SubPackGradeId", DbType.Int32, value, arithOperator,
                    "Sub Pack Grade " & arithOperator & " " & Convert.ToString(value), "SubPackGradeId")
            End Set
        End Property
        ''' <summary>
        ''' Built over SubPackGradeId with the "Sub Pack Grade" caption, returning Nothing when
        ''' mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property SubPackGrade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing Else Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "SubPackGradeId", "Sub Pack Grade")
            End Get
        End Property

    End Class
End Class
