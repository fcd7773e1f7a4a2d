' Builds the filter criteria for a pallet treatments report as a nested FilterArguments subclass,
' with one group of typed accessors for each column of the view named by ViewTableName. Each
' member is a thin wrapper. Writes go through the inherited SetFilter, SetDynamicFilter or
' SetDateRange with a column name, a DbType, a comparison operator, a readable description and a
' parameter name. Reads go back through GetFilterValue, GetFilterParameter or
' GetDynamicFilterParameter using the same column string. The stored filters are the only shared
' state, so a getter sees what any setter on the same column wrote, and the column strings must
' match exactly on both sides. No call order is required, and the list and dynamic-type getters
' return an empty list or empty string for a column that was never filtered.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations.Schema

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class PalletTreatmentsCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Reads the VarietyId filter back as a list, whatever shape it was stored in. No filter
        ''' gives a new empty list, a stored IList is copied element by element, and a scalar is
        ''' wrapped as a one-item list. The result is always a fresh list, so adding to or clearing
        ''' it leaves the filter unchanged; assign the property to change it.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = Me.GetFilterParameter(ViewTableName, "VarietyId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    Dim listOfValues As IList = filterParameter.FieldValue
                    For Each value In listOfValues
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' Passes only the values and the = operator, with no description or parameter
                ' name; SetVarietyIds supplies both when a caption is wanted.
                Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Filters on a set of variety ids and builds the description from a separate list of
        ''' display codes: values drives the filter, and codes only feed the text. For example,
        ''' codes {GS, PL} join to "GS, PL" and become "Variety = (GS, PL)". Codes of Nothing, or an
        ''' empty list, both leave an empty description, because joining an empty list yields a
        ''' zero-length string that the Len check skips.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then
                    idList = "Variety = (" & idList & ")"
                End If
            Else
                idList = String.Empty
            End If
            ' The two lists are never paired up, so codes may differ from values in count or order
            ' without affecting which ids are filtered.
            Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", idList, "VarietyId")
        End Sub

        ''' <summary>
        ''' Sets one handling unit id with a caption supplied by the caller. The label and operator
        ''' are joined without a space, so SetHandlingUnitId(7, "Bin") records "Handling Unit= Bin".
        ''' The property setter below would record "Handling Unit = 7".
        ''' </summary>
        Public Sub SetHandlingUnitId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub
        ''' <summary>
        ''' This is a parameterized property whose operator only the setter uses:
        ''' criteria.HandlingUnitId("&gt;=") = 5 stores a &gt;= filter described as "Handling Unit
        ''' &gt;= 5". The getter ignores the operator it is given.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Passing Nothing as the Integer default means 0 comes back when no value is
                ' found, which looks the same as a real id of 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", Nothing)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the same HandlingUnitId column as the single-value property. After
        ''' SetHandlingUnitId(7, ...) this returns {7}; after the list setter it returns a copy of
        ''' the stored list.
        ''' </summary>
        Public Property HandlingUnitIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = Me.GetFilterParameter(ViewTableName, "HandlingUnitId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                ' FieldValue is an Object, and this TypeOf check separates a list stored by the
                ' list setter or SetHandlingUnitIds from the scalar stored by SetHandlingUnitId.
                ' That avoids a failed cast on the scalar case.
                If TypeOf filterParameter.FieldValue Is IList Then
                    Dim listOfValues As IList = filterParameter.FieldValue
                    For Each value In listOfValues
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                Me.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Follows the same pattern as SetVarietyIds: codes {A1, B2} give the description "Handling
        ''' Unit = (A1, B2)", while values supplies the ids actually filtered on.
        ''' </summary>
        Public Sub SetHandlingUnitIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then
                    idList = "Handling Unit = (" & idList & ")"
                End If
            Else
                idList = String.Empty
            End If
            Me.SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", idList, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' Sets one grade id. With arithOperator "&lt;&gt;" and description "Class 2", the stored
        ''' description is "Grade&lt;&gt; Class 2".
        ''' </summary>
        Public Sub SetGradeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no grade id filter is present, since Nothing converts to the
                ' Integer default.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "GradeId", Nothing)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property

        ''' <summary>
        ''' Gives a list view of the GradeId filter. A scalar stored by GradeId or SetGradeId comes
        ''' back wrapped in a one-item list, and no filter gives an empty list rather than Nothing.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = Me.GetFilterParameter(ViewTableName, "GradeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    Dim listOfValues As IList = filterParameter.FieldValue
                    For Each value In listOfValues
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Missing or empty codes still set the id filter, but with an empty description. Only a
        ''' non-empty joined string gets the "Grade = (...)" wrapper.
        ''' </summary>
        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then
                    idList = "Grade = (" & idList & ")"
                End If
            Else
                idList = String.Empty
            End If
            Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", idList, "GradeId")
        End Sub

        ''' <summary>
        ''' Uses the same id-plus-caption shape as SetGradeId; the label here is "Product Size".
        ''' </summary>
        Public Sub SetProductSizeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no product size id filter is stored.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ProductSizeId", Nothing)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Never returns Nothing, so checking Count = 0 covers both an absent filter and an empty
        ''' stored list.
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductSizeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    Dim listOfValues As IList = filterParameter.FieldValue
                    For Each value In listOfValues
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {S, M} give the description "Product Size = (S, M)"; the ids in values are what
        ''' get filtered.
        ''' </summary>
        Public Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then
                    idList = "Product Size = (" & idList & ")"
                End If
            Else
                idList = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", idList, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' String columns use DbType.String with the same value, description and operator shape as
        ''' the integer ones.
        ''' </summary>
        Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reading falls back to String.Empty, so an unset pallet number and an explicit
                ' empty-string filter read back the same.
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString on a String returns it as is, and a Nothing value adds no text
                ' to the concatenated description, leaving "Pallet Number = ".
                Me.SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property

        Public Sub SetPalletProduct(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The column name is bracketed because it contains a space. The parameter name
            ' PalletProduct drops both the space and the brackets.
            Me.SetFilter(ViewTableName, "[Pallet Product]", DbType.String, value, arithOperator, "[ Pallet  Product]" & arithOperator & " " & description, "PalletProduct")
        End Sub
        Public Property PalletProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The lookup key is the bracketed column name, not PalletProduct. Renaming one
                ' side without the other makes this return String.Empty.
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Pallet Product]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Pallet Product]", DbType.String, value, arithOperator, "[ Pallet  Product] " & arithOperator & " " & Convert.ToString(value), "PalletProduct")
            End Set
        End Property

        Public Sub SetPackProduct(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Uses the same bracketed-column pattern for [Pack Product], with PackProduct as the
            ' parameter name.
            Me.SetFilter(ViewTableName, "[Pack Product]", DbType.String, value, arithOperator, "[ Pack  Product]" & arithOperator & " " & description, "PackProduct")
        End Sub
        Public Property PackProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Pack Product]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Pack Product]", DbType.String, value, arithOperator, "[ Pack  Product] " & arithOperator & " " & Convert.ToString(value), "PackProduct")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the variety code text, which is a different column from VarietyId and is
        ''' stored under its own field name.
        ''' </summary>
        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        Public Sub SetHandlingUnit(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Text counterpart of HandlingUnitId: it filters the bracketed [Handling Unit] column
            ' by name rather than by id.
            Me.SetFilter(ViewTableName, "[Handling Unit]", DbType.String, value, arithOperator, "[ Handling  Unit]" & arithOperator & " " & description, "HandlingUnit")
        End Sub
        Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Handling Unit]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Handling Unit]", DbType.String, value, arithOperator, "[ Handling  Unit] " & arithOperator & " " & Convert.ToString(value), "HandlingUnit")
            End Set
        End Property

        Public Sub SetGrade(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Column, label and parameter name are all Grade, so SetGrade("A", "Grade A") records
            ' the description "Grade= Grade A". This string column is separate from the GradeId id
            ' column.
            Me.SetFilter(ViewTableName, "Grade", DbType.String, value, arithOperator, "Grade" & arithOperator & " " & description, "Grade")
        End Sub
        Public Property Grade(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "Grade", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "Grade", DbType.String, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "Grade")
            End Set
        End Property

        Public Sub SetBrand(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Brand filter: Brand is used as the column, the label and the parameter name.
            Me.SetFilter(ViewTableName, "Brand", DbType.String, value, arithOperator, "Brand" & arithOperator & " " & description, "Brand")
        End Sub
        Public Property Brand(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "Brand", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "Brand", DbType.String, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "Brand")
            End Set
        End Property

        Public Sub SetProductSize(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Filters on the bracketed [Product Size] text column, which is separate from
            ' ProductSizeId.
            Me.SetFilter(ViewTableName, "[Product Size]", DbType.String, value, arithOperator, "[ Product  Size]" & arithOperator & " " & description, "ProductSize")
        End Sub
        Public Property ProductSize(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Product Size]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Product Size]", DbType.String, value, arithOperator, "[ Product  Size] " & arithOperator & " " & Convert.ToString(value), "ProductSize")
            End Set
        End Property

        Public Sub SetPackStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The column is spelled PackStatusID with an upper-case ID, unlike the property name.
            ' Every call in this group uses that same spelling, so all of them address one filter.
            Me.SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status" & arithOperator & " " & description, "PackStatusID")
        End Sub
        Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no pack status filter is stored.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackStatusID", Nothing)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status " & arithOperator & " " & Convert.ToString(value), "PackStatusID")
            End Set
        End Property

        ''' <summary>
        ''' Reads the PackStatusID filter as a list. A scalar from the single setters is wrapped as
        ''' a one-item list, and a missing filter gives an empty list.
        ''' </summary>
        Public Property PackStatusIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackStatusID")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    Dim listOfValues As IList = filterParameter.FieldValue
                    For Each value In listOfValues
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                Me.SetFilter(ViewTableName, "PackStatusID", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {Packed, Shipped} give the description "Pack Status = (Packed, Shipped)". Null or
        ''' empty codes give an empty description.
        ''' </summary>
        Public Sub SetPackStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim idList As String
            If codes IsNot Nothing Then
                idList = String.Join(", ", codes)
                If Len(idList) > 0 Then
                    idList = "Pack Status = (" & idList & ")"
                End If
            Else
                idList = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PackStatusID", DbType.Int32, values, "=", idList, "PackStatusID")
        End Sub

        ''' <summary>
        ''' Supplier text filter. The getter returns String.Empty when nothing is stored.
        ''' </summary>
        Public Sub SetSupplier(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Supplier", DbType.String, value, arithOperator, "Supplier" & arithOperator & " " & description, "Supplier")
        End Sub
        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "Supplier", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "Supplier", DbType.String, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "Supplier")
            End Set
        End Property

        ''' <summary>
        ''' Produce text filter, which follows the same pattern as Supplier.
        ''' </summary>
        Public Sub SetProduce(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Produce", DbType.String, value, arithOperator, "Produce" & arithOperator & " " & description, "Produce")
        End Sub
        Public Property Produce(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "Produce", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "Produce", DbType.String, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "Produce")
            End Set
        End Property

        ''' <summary>
        ''' Sets a single-date filter on PackedOnDate under the plain parameter name PackedOnDate.
        ''' The From and To properties below use different parameter names on the same column.
        ''' </summary>
        Public Sub SetPackedOnDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date" & arithOperator & " " & description, "PackedOnDate")
        End Sub
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing for a Date is Date.MinValue, which differs from the
                ' Constants.EmptyDateValue fallback used by FromPackedOnDate and ToPackedOnDate.
                ' Compare each getter against its own fallback.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", Nothing)
            End Get
            Set(value As Date)
                ' Convert.ToString on a Date uses the current culture's general format, time
                ' included, while the range descriptions use ToShortDateString and show only the
                ' date.
                Me.SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date " & arithOperator & " " & Convert.ToString(value), "PackedOnDate")
            End Set
        End Property

        ''' <summary>
        ''' Checks for the dynamic filter that the PackedOnDateDynamicParameterTypeID setter writes.
        ''' </summary>
        Public Function HasDynamicPackedOnDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "PackedOnDate")
        End Function

        ''' <summary>
        ''' The getter returns String.Empty when no dynamic filter exists, so callers test for an
        ''' empty string rather than Nothing. The setter registers a DateTime dynamic filter with
        ''' the given type id and PackedOnDate as its parameter name.
        ''' </summary>
        Public Property PackedOnDateDynamicParameterTypeID As String
            Get
                Dim parameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "PackedOnDate")
                If parameter Is Nothing Then
                    Return String.Empty
                End If
                Return parameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "PackedOnDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call. Each description is the label and operator followed by the
        ''' date in the current culture's short date format. fromDate is not compared with toDate,
        ''' so the pair is passed on as given.
        ''' </summary>
        Public Sub SetPackedOnDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "PackedOnDate", fromDate, toDate, "Packed On Date >= " & fromDate.ToShortDateString, "Packed On Date <= " & toDate.ToShortDateString)
        End Sub
        Public Property FromPackedOnDate As Date
            Get
                ' Reads the lower bound by the name GetFromParameterName returns, falling back to
                ' Constants.EmptyDateValue when no value is found.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", Me.GetFromParameterName("PackedOnDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Writes only the lower bound, using >=, under the from-parameter name, so the
                ' single-date parameter keyed PackedOnDate is a different key.
                Me.SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, ">=", "Packed On Date >= " & value.ToShortDateString, Me.GetFromParameterName("PackedOnDate"))
            End Set
        End Property
        Public Property ToPackedOnDate As Date
            Get
                ' Reads the upper bound by the to-parameter name, with the same EmptyDateValue
                ' fallback as the lower bound.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", Me.GetToParameterName("PackedOnDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Writes only the upper bound, using <= and a short-date description, under the
                ' to-parameter name.
                Me.SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "<=", "Packed On Date <= " & value.ToShortDateString, Me.GetToParameterName("PackedOnDate"))
            End Set
        End Property

        ''' <summary>
        ''' Single-date harvest filter; the description joins the label and operator without a
        ''' space, as "Harvest Date=" followed by the caption.
        ''' </summary>
        Public Sub SetHarvestDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & " " & description, "HarvestDate")
        End Sub
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset harvest date reads back as Date.MinValue, not as EmptyDateValue.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Nothing)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date " & arithOperator & " " & Convert.ToString(value), "HarvestDate")
            End Set
        End Property

        ''' <summary>
        ''' Checks for the dynamic filter written by HarvestDateDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicHarvestDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "HarvestDate")
        End Function

        ''' <summary>
        ''' Returns String.Empty when HarvestDate has no dynamic filter. Setting it registers a
        ''' DateTime dynamic filter named HarvestDate.
        ''' </summary>
        Public Property HarvestDateDynamicParameterTypeID As String
            Get
                Dim parameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "HarvestDate")
                If parameter Is Nothing Then
                    Return String.Empty
                End If
                Return parameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both harvest bounds in one call, with short-date descriptions for each bound.
        ''' </summary>
        Public Sub SetHarvestDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate, "Harvest Date >= " & fromDate.ToShortDateString, "Harvest Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower harvest bound, read under the from-parameter name with EmptyDateValue as the
        ''' fallback.
        ''' </summary>
        Public Property FromHarvestDate As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Me.GetFromParameterName("HarvestDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores only the lower harvest bound, using >=.
                Me.SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, ">=", "Harvest Date >= " & value.ToShortDateString, Me.GetFromParameterName("HarvestDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper harvest bound, read under the to-parameter name with EmptyDateValue as the
        ''' fallback.
        ''' </summary>
        Public Property ToHarvestDate As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Me.GetToParameterName("HarvestDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores only the upper harvest bound, using <=.
                Me.SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "<=", "Harvest Date <= " & value.ToShortDateString, Me.GetToParameterName("HarvestDate"))
            End Set
        End Property

        ''' <summary>
        ''' Filters the bracketed [Pallet Treatment] column. The parameter name PalletTreatment has
        ''' no space or brackets.
        ''' </summary>
        Public Sub SetPalletTreatment(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Pallet Treatment]", DbType.String, value, arithOperator, "[ Pallet  Treatment]" & arithOperator & " " & description, "PalletTreatment")
        End Sub
        Public Property PalletTreatment(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The lookup uses the bracketed column name and returns String.Empty when no
                ' treatment filter exists.
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Pallet Treatment]", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "[Pallet Treatment]", DbType.String, value, arithOperator, "[ Pallet  Treatment] " & arithOperator & " " & Convert.ToString(value), "PalletTreatment")
            End Set
        End Property

        ''' <summary>
        ''' Single-date filter on TreatmentStartDate, described as "Treatment Start Date=" followed
        ''' by the caption.
        ''' </summary>
        Public Sub SetTreatmentStartDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TreatmentStartDate", DbType.DateTime, value, arithOperator, "Treatment Start Date" & arithOperator & " " & description, "TreatmentStartDate")
        End Sub
        Public Property TreatmentStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue, the Date default for Nothing, when no treatment start
                ' date is stored.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "TreatmentStartDate", Nothing)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "TreatmentStartDate", DbType.DateTime, value, arithOperator, "Treatment Start Date " & arithOperator & " " & Convert.ToString(value), "TreatmentStartDate")
            End Set
        End Property

        ''' <summary>
        ''' Checks for the dynamic filter written by TreatmentStartDateDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicTreatmentStartDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "TreatmentStartDate")
        End Function

        ''' <summary>
        ''' Returns String.Empty when no dynamic filter is present. The setter stores a DateTime
        ''' dynamic filter named TreatmentStartDate.
        ''' </summary>
        Public Property TreatmentStartDateDynamicParameterTypeID As String
            Get
                Dim parameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "TreatmentStartDate")
                If parameter Is Nothing Then
                    Return String.Empty
                End If
                Return parameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "TreatmentStartDate", DbType.DateTime, value, "TreatmentStartDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both treatment start bounds in one call, with descriptions such as "Treatment Start
        ''' Date &lt;= " followed by the to date in short format.
        ''' </summary>
        Public Sub SetTreatmentStartDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "TreatmentStartDate", fromDate, toDate, "Treatment Start Date >= " & fromDate.ToShortDateString, "Treatment Start Date <= " & toDate.ToShortDateString)
        End Sub

    End Class

End Class
