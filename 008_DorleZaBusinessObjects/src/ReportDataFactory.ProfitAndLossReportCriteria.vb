' Holds the typed filter criteria for a profit and loss report view, storing every condition
' through the inherited FilterArguments helpers under ViewTableName and a column key. Most columns
' follow one pattern: a Set method taking a caller-written description, and an indexed property
' whose getter returns the stored value or a type default and whose setter builds its own
' description from the value. ID columns add a list property and a Set...Ids method for
' multi-value "=" filters. The scalar and list members of one column share a key, so they address
' the same stored filter. Date columns add a dynamic parameter type and a from/to range.
Imports Torvovia.Core
Imports Torvovia.Interfaces.Constants

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class ProfitAndLossReportCriteriaArguments
        Inherits FilterArguments

#Region " Facility "
        ''' <summary>
        ''' The arithOperator index is used only by the setter, which puts it into the SQL
        ''' comparison and the display text; the getter ignores it and returns whatever value is
        ''' stored under "FacilityId", whatever operator it was saved with.
        ''' </summary>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Nothing converts to 0 for Int32, so an unset facility filter reads as 0 and
                ' cannot be told apart from a filter set to 0.
                Return GetFilterValue(Of Int32)(ViewTableName, "FacilityId", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' The description is built from the value, so setting 12 with ">" gives the text
                ' "Facility > 12". The final argument repeats the column key.
                SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Uses the same "FacilityId" key as the scalar FacilityId property, so it reads and writes
        ''' the same filter entry in list form.
        ''' </summary>
        Public Property FacilityIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "FacilityId")
                ' An absent filter gives an empty list rather than Nothing, so callers can
                ' enumerate the result without a null check.
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim ret As New List(Of Object)
                ' A stored value may be a list (from this setter or SetFacilityIds) or a single
                ' Int32 (from the FacilityId setter). The items are copied into a new list, so
                ' changing the returned list does not change the stored filter.
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        ret.Add(item)
                    Next
                Else
                    ' A scalar value is wrapped as a one-item list, so a filter set through
                    ' FacilityId = 7 reads back here as {7}.
                    ret.Add(filterParameter.FieldValue)
                End If
                Return ret
            End Get
            Set(ByVal value As List(Of Object))
                ' This form passes no display text or trailing key, unlike SetFacilityIds. Use
                ' SetFacilityIds when the filter must be described to the user.
                SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values supplies the IDs that are filtered with "="; codes is used only to build the
        ''' readable description and is not checked against values for count or order.
        ''' </summary>
        Public Sub SetFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim s As String = String.Empty
            If codes IsNot Nothing Then
                ' String.Join calls ToString on each code, so codes {"NTH", "STH"} give "NTH,
                ' STH".
                s = String.Join(", ", codes)
                ' With the codes above, s becomes "Facility = (NTH, STH)". If codes is Nothing, is
                ' empty, or joins to an empty string, s stays empty and the filter is saved with
                ' no description.
                If Len(s) > 0 Then s = "Facility = (" & s & ")"
            End If
            SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", s, "FacilityId")
        End Sub
#End Region

#Region " ReceiptFacilityCode "
        ''' <summary>
        ''' The description text is joined with no space before the operator, so value "R01" with
        ''' description "Main site" gives "[ Receipt  Facility  Code]= Main site". The setter of the
        ''' property below adds a space and uses the value itself.
        ''' </summary>
        Public Sub SetReceiptFacilityCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Receipt Facility Code]", DbType.AnsiString, value, arithOperator, "[ Receipt  Facility  Code]" & arithOperator & " " & description, "ReceiptFacilityCode")
        End Sub

        ''' <summary>
        ''' Matched as DbType.AnsiString against the bracketed column "[Receipt Facility Code]". The
        ''' getter falls back to String.Empty when no filter is stored.
        ''' </summary>
        Public Property ReceiptFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Receipt Facility Code]", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString of a Nothing string gives Nothing, and & treats that as empty
                ' text, so clearing the value still builds a description ending in the operator
                ' and a space.
                SetFilter(ViewTableName, "[Receipt Facility Code]", DbType.AnsiString, value, arithOperator, "[ Receipt  Facility  Code] " & arithOperator & " " & Convert.ToString(value), "ReceiptFacilityCode")
            End Set
        End Property
#End Region

#Region " ReceiptFacilityDescription "
        ''' <summary>
        ''' Same pattern as SetReceiptFacilityCode, keyed on "[Receipt Facility Description]". The
        ''' caller's description replaces the raw value in the display text.
        ''' </summary>
        Public Sub SetReceiptFacilityDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Receipt Facility Description]", DbType.AnsiString, value, arithOperator, "[ Receipt  Facility  Description]" & arithOperator & " " & description, "ReceiptFacilityDescription")
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when nothing is stored, so an unset filter and one set
        ''' to an empty string read the same.
        ''' </summary>
        Public Property ReceiptFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Receipt Facility Description]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[Receipt Facility Description]", DbType.AnsiString, value, arithOperator, "[ Receipt  Facility  Description] " & arithOperator & " " & Convert.ToString(value), "ReceiptFacilityDescription")
            End Set
        End Property
#End Region

#Region " Supplier "
        ''' <summary>
        ''' Takes the numeric ID together with a readable description, typically the supplier's name
        ''' or code. The stored value is still the Int32 ID compared with arithOperator.
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        ''' <summary>
        ''' Reads and writes "SupplierId", the same key used by SupplierIds and SetSupplierIds.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns 0 when no supplier filter is set. When the stored value is a list from
                ' SupplierIds, the result depends on how GetFilterValue converts it.
                Return GetFilterValue(Of Int32)(ViewTableName, "SupplierId", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Returns an empty list, a copy of a stored list, or a one-item list wrapping a scalar set
        ''' through SupplierId.
        ''' </summary>
        Public Property SupplierIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim ret As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        ret.Add(item)
                    Next
                Else
                    ret.Add(filterParameter.FieldValue)
                End If
                Return ret
            End Get
            Set(ByVal value As List(Of Object))
                ' Always filters with "=" and no description. Choosing a different operator for a
                ' set of IDs needs the scalar setter or SetFilter directly.
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values and codes are independent: the filter matches on values, while codes only feed
        ''' the display text.
        ''' </summary>
        Public Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim s As String = String.Empty
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                ' Codes {"S1", "S9"} give the text "Supplier = (S1, S9)"; an empty or Nothing
                ' codes list leaves the text empty.
                If Len(s) > 0 Then s = "Supplier = (" & s & ")"
            End If
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", s, "SupplierId")
        End Sub
#End Region

#Region " SupplierCode "
        ''' <summary>
        ''' Text filter on "[Supplier Code]" stored as AnsiString. The description argument replaces
        ''' the code in the display text, and no space is put before the operator.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Supplier Code]", DbType.AnsiString, value, arithOperator, "[ Supplier  Code]" & arithOperator & " " & description, "SupplierCode")
        End Sub

        ''' <summary>
        ''' The getter reads the stored value under "[Supplier Code]" or String.Empty; the operator
        ''' index only matters when setting.
        ''' </summary>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Supplier Code]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[Supplier Code]", DbType.AnsiString, value, arithOperator, "[ Supplier  Code] " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property
#End Region

#Region " SupplierDescription "
        ''' <summary>
        ''' Same layout as SetSupplierCode but for "[Supplier Description]". A LIKE-style operator
        ''' passed in arithOperator goes straight into the SQL comparison and the display text.
        ''' </summary>
        Public Sub SetSupplierDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Supplier Description]", DbType.AnsiString, value, arithOperator, "[ Supplier  Description]" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        ''' <summary>
        ''' Paired with SetSupplierDescription; the setter builds its display text from the value
        ''' rather than from a separate description.
        ''' </summary>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Supplier Description]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[Supplier Description]", DbType.AnsiString, value, arithOperator, "[ Supplier  Description] " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property
#End Region

#Region " Despatch "
        ''' <summary>
        ''' Keys on "DespatchID", written with a capital D, and every despatch member uses that
        ''' exact spelling. A member that used "DespatchId" would address a separate filter entry.
        ''' </summary>
        Public Sub SetDespatchId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
        End Sub

        ''' <summary>
        ''' Defaults to 0 when unset, as with the other Int32 ID getters.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "DespatchID", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' Value 42 with "=" gives the text "Despatch = 42".
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
            End Set
        End Property

        ''' <summary>
        ''' Reads the "DespatchID" entry shared with DespatchId and SetDespatchIds, turning scalar
        ''' or list storage into a fresh List(Of Object).
        ''' </summary>
        Public Property DespatchIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "DespatchID")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim ret As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        ret.Add(item)
                    Next
                Else
                    ret.Add(filterParameter.FieldValue)
                End If
                Return ret
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes such as {"D100", "D101"} give "Despatch = (D100, D101)", while the IDs in values
        ''' form the actual "=" filter.
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim s As String = String.Empty
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                If Len(s) > 0 Then s = "Despatch = (" & s & ")"
            End If
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", s, "DespatchID")
        End Sub
#End Region

#Region " DespatchRef "
        ''' <summary>
        ''' Text filter on "[Despatch Ref]". The trailing key "DespatchRef" differs from the
        ''' bracketed column name used for storage.
        ''' </summary>
        Public Sub SetDespatchRef(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Despatch Ref]", DbType.AnsiString, value, arithOperator, "[ Despatch  Ref]" & arithOperator & " " & description, "DespatchRef")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no reference filter is stored under "[Despatch Ref]".
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Despatch Ref]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[Despatch Ref]", DbType.AnsiString, value, arithOperator, "[ Despatch  Ref] " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
            End Set
        End Property
#End Region

#Region " DespatchDate "
        ''' <summary>
        ''' Filters "[Despatch Date]" as DbType.DateTime with a caller-written description, so the
        ''' display text does not depend on how the date formats.
        ''' </summary>
        Public Sub SetDespatchDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Despatch Date]", DbType.DateTime, value, arithOperator, "[ Despatch  Date]" & arithOperator & " " & description, "DespatchDate")
        End Sub

        ''' <summary>
        ''' Nothing as a Date default is Date.MinValue, so an unset fixed despatch date reads as
        ''' that value. The From/To properties below use EmptyDateValue instead.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "[Despatch Date]", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date uses the current culture and includes the time part,
                ' so the display text here can differ from the short-date text used by the range
                ' members.
                SetFilter(ViewTableName, "[Despatch Date]", DbType.DateTime, value, arithOperator, "[ Despatch  Date] " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' True when "[Despatch Date]" holds a dynamic parameter (a date worked out from a
        ''' parameter type ID) rather than a fixed value.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "[Despatch Date]")
        End Function

        ''' <summary>
        ''' Exposes the dynamic parameter type ID for "[Despatch Date]" as a string.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                Dim filterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "[Despatch Date]")
                ' With no dynamic parameter, an empty string is returned rather than Nothing, so
                ' callers can test it with a string-empty check.
                If filterParameter Is Nothing Then Return String.Empty
                Return filterParameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The type ID is passed straight to SetDynamicFilter with DbType.DateTime; this
                ' property does not check it.
                SetDynamicFilter(ViewTableName, "[Despatch Date]", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of the range in one call, with a "&gt;=" text for fromDate and a "&lt;="
        ''' text for toDate. Nothing here checks that fromDate is on or before toDate.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(fromDate As Date, toDate As Date)
            ' ToShortDateString drops the time, so a toDate of 31 Mar at 00:00 is shown only as
            ' the date, even though the stored bound still carries its time.
            SetDateRange(ViewTableName, "[Despatch Date]", fromDate, toDate, "[ Despatch  Date]" & " >= " & fromDate.ToShortDateString(), "[ Despatch  Date]" & " <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Reads the lower bound from the key GetFromParameterName derives from "[Despatch Date]".
        ''' That key is separate from the single-date key, so a range and a fixed DespatchDate are
        ''' stored as different entries.
        ''' </summary>
        Public Property FromDespatchDate As Date
            Get
                ' EmptyDateValue is returned when no lower bound is stored. Callers should compare
                ' with it rather than with Date.MinValue.
                Return GetFilterValue(Of Date)(ViewTableName, GetFromParameterName("[Despatch Date]"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Sets only the lower bound with ">="; the upper bound stays as it was, so both
                ' properties or SetDespatchDateDateRange are needed for a closed range.
                SetFilter(ViewTableName, GetFromParameterName("[Despatch Date]"), DbType.DateTime, value, ">=", "[ Despatch  Date]" & " >= " & value.ToShortDateString)
            End Set
        End Property

        ''' <summary>
        ''' Upper bound counterpart, read from the key derived by GetToParameterName.
        ''' </summary>
        Public Property ToDespatchDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, GetToParameterName("[Despatch Date]"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Uses "<=" with the date as given. If value carries a 00:00 time, rows later on
                ' that same day do not match a DateTime comparison.
                SetFilter(ViewTableName, GetToParameterName("[Despatch Date]"), DbType.DateTime, value, "<=", "[ Despatch  Date]" & " <= " & value.ToShortDateString)
            End Set
        End Property
#End Region

#Region " OrderId "
        ''' <summary>
        ''' Int32 filter on "OrderID" with a caller-written description such as an order number.
        ''' </summary>
        Public Sub SetOrderId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub

        ''' <summary>
        ''' Reads "OrderID", shared with OrderIds and SetOrderIds; gives 0 when unset.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "OrderID", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
            End Set
        End Property

        ''' <summary>
        ''' Same list conversion as the other ID list properties, read from the "OrderID" entry.
        ''' </summary>
        Public Property OrderIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderID")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim ret As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        ret.Add(item)
                    Next
                Else
                    ret.Add(filterParameter.FieldValue)
                End If
                Return ret
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes become "Order = (...)", for example "Order = (SO1, SO2)"; values holds the IDs
        ''' that are actually matched.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim s As String = String.Empty
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                If Len(s) > 0 Then s = "Order = (" & s & ")"
            End If
            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", s, "OrderID")
        End Sub
#End Region

#Region " OrderNumber "
        ''' <summary>
        ''' Text filter on "[Order Number]". The trailing key "OrderNumber" has no brackets or
        ''' spaces.
        ''' </summary>
        Public Sub SetOrderNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Order Number]", DbType.AnsiString, value, arithOperator, "[ Order  Number]" & arithOperator & " " & description, "OrderNumber")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no order number filter exists.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Order Number]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[Order Number]", DbType.AnsiString, value, arithOperator, "[ Order  Number] " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property
#End Region

#Region " PONumber "
        ''' <summary>
        ''' Keys on "[PO Number]" while the method and property are spelled PoNumber; only the key
        ''' string decides which column is filtered.
        ''' </summary>
        Public Sub SetPoNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[PO Number]", DbType.AnsiString, value, arithOperator, "[ PO  Number]" & arithOperator & " " & description, "PONumber")
        End Sub

        ''' <summary>
        ''' Reads and writes the same "[PO Number]" entry as SetPoNumber.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[PO Number]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[PO Number]", DbType.AnsiString, value, arithOperator, "[ PO  Number] " & arithOperator & " " & Convert.ToString(value), "PONumber")
            End Set
        End Property
#End Region

#Region " OrderDate "
        ''' <summary>
        ''' Fixed-date filter on "[Order Date]". The range and dynamic members below store their own
        ''' entries for the same column.
        ''' </summary>
        Public Sub SetOrderDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Order Date]", DbType.DateTime, value, arithOperator, "[ Order  Date]" & arithOperator & " " & description, "OrderDate")
        End Sub

        ''' <summary>
        ''' Returns Date.MinValue when no fixed order date is stored.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "[Order Date]", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "[Order Date]", DbType.DateTime, value, arithOperator, "[ Order  Date] " & arithOperator & " " & Convert.ToString(value), "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' Checks for a dynamic parameter on "[Order Date]". It can coexist with the fixed-date and
        ''' range entries, because each uses its own lookup.
        ''' </summary>
        Public Function HasDynamicOrderDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "[Order Date]")
        End Function

        ''' <summary>
        ''' Gets the dynamic type ID for "[Order Date]" or String.Empty, and sets it through
        ''' SetDynamicFilter as DbType.DateTime.
        ''' </summary>
        Public Property OrderDateDynamicParameterTypeID() As String
            Get
                Dim filterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "[Order Date]")
                If filterParameter Is Nothing Then Return String.Empty
                Return filterParameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "[Order Date]", DbType.DateTime, value, "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' fromDate 1 Jan and toDate 31 Jan give two texts, "[ Order  Date] &gt;= " and "[ Order
        ''' Date] &lt;= ", each followed by the short date in the current culture.
        ''' </summary>
        Public Sub SetOrderDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "[Order Date]", fromDate, toDate, "[ Order  Date]" & " >= " & fromDate.ToShortDateString(), "[ Order  Date]" & " <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Lower order-date bound, defaulting to EmptyDateValue when absent.
        ''' </summary>
        Public Property FromOrderDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, GetFromParameterName("[Order Date]"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, GetFromParameterName("[Order Date]"), DbType.DateTime, value, ">=", "[ Order  Date]" & " >= " & value.ToShortDateString)
            End Set
        End Property

        ''' <summary>
        ''' Upper order-date bound, stored under the GetToParameterName key with "&lt;=".
        ''' </summary>
        Public Property ToOrderDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, GetToParameterName("[Order Date]"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, GetToParameterName("[Order Date]"), DbType.DateTime, value, "<=", "[ Order  Date]" & " <= " & value.ToShortDateString)
            End Set
        End Property
#End Region

#Region " Customer "
        ''' <summary>
        ''' Int32 filter on "CustomerID"; the description usually shows a readable customer
        ''' reference in place of the raw ID.
        ''' </summary>
        Public Sub SetCustomerId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
        End Sub

        ''' <summary>
        ''' Reads the "CustomerID" entry shared with the list members, returning 0 when unset.
        ''' </summary>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "CustomerID", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "CustomerID")
            End Set
        End Property

        ''' <summary>
        ''' Turns the "CustomerID" entry into a new list: empty if absent, copied if it is a list,
        ''' one item if it is a scalar.
        ''' </summary>
        Public Property CustomerIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "CustomerID")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim ret As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        ret.Add(item)
                    Next
                Else
                    ret.Add(filterParameter.FieldValue)
                End If
                Return ret
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Joins codes into "Customer = (...)" for display and filters on the IDs in values with
        ''' "=".
        ''' </summary>
        Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim s As String = String.Empty
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                If Len(s) > 0 Then s = "Customer = (" & s & ")"
            End If
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", s, "CustomerID")
        End Sub
#End Region

#Region " CustomerCode "
        ''' <summary>
        ''' Text filter on "[Customer Code]" using the caller's description, joined with no space
        ''' before the operator.
        ''' </summary>
        Public Sub SetCustomerCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Customer Code]", DbType.AnsiString, value, arithOperator, "[ Customer  Code]" & arithOperator & " " & description, "CustomerCode")
        End Sub

        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Customer Code]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[Customer Code]", DbType.AnsiString, value, arithOperator, "[ Customer  Code] " & arithOperator & " " & Convert.ToString(value), "CustomerCode")
            End Set
        End Property
#End Region

#Region " CustomerDescription "
        ''' <summary>
        ''' Text filter on "[Customer Description]", following the same layout as the other
        ''' description columns.
        ''' </summary>
        Public Sub SetCustomerDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Customer Description]", DbType.AnsiString, value, arithOperator, "[ Customer  Description]" & arithOperator & " " & description, "CustomerDescription")
        End Sub

        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Customer Description]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[Customer Description]", DbType.AnsiString, value, arithOperator, "[ Customer  Description] " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
            End Set
        End Property
#End Region

#Region " ReceivedProduct "
        ''' <summary>
        ''' Keys on "ReceivedProductId" with the display label "Received Product"; the label has a
        ''' space, the key does not.
        ''' </summary>
        Public Sub SetReceivedProductId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ReceivedProductId", DbType.Int32, value, arithOperator, "Received Product" & arithOperator & " " & description, "ReceivedProductId")
        End Sub

        ''' <summary>
        ''' Returns 0 when no received-product filter is stored.
        ''' </summary>
        Public Property ReceivedProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ReceivedProductId", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "ReceivedProductId", DbType.Int32, value, arithOperator, "Received Product " & arithOperator & " " & Convert.ToString(value), "ReceivedProductId")
            End Set
        End Property

        ''' <summary>
        ''' List view of the "ReceivedProductId" entry, built the same way as the other ID list
        ''' getters.
        ''' </summary>
        Public Property ReceivedProductIds() As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "ReceivedProductId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim ret As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In DirectCast(filterParameter.FieldValue, IList)
                        ret.Add(item)
                    Next
                Else
                    ret.Add(filterParameter.FieldValue)
                End If
                Return ret
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "ReceivedProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values gives the matched IDs, while codes only shape the description text.
        ''' </summary>
        Public Sub SetReceivedProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim s As String = String.Empty
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                ' Codes {"P1", "P2"} give "Received Product = (P1, P2)"; with no non-empty codes
                ' the description stays empty.
                If Len(s) > 0 Then s = "Received Product = (" & s & ")"
            End If
            SetFilter(ViewTableName, "ReceivedProductId", DbType.Int32, values, "=", s, "ReceivedProductId")
        End Sub
#End Region

#Region " ReceivedProductCode "
        ''' <summary>
        ''' Text filter on "[Received Product Code]", stored as AnsiString with the caller's
        ''' description.
        ''' </summary>
        Public Sub SetReceivedProductCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "[Received Product Code]", DbType.AnsiString, value, arithOperator, "[ Received  Product  Code]" & arithOperator & " " & description, "ReceivedProductCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when unset. The operator index only changes how the setter stores
        ''' the filter.
        ''' </summary>
        Public Property ReceivedProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Received Product Code]", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Builds the description from the value, so "ABC" with "=" gives "[ Received
                ' Product  Code] = ABC".
                SetFilter(ViewTableName, "[Received Product Code]", DbType.AnsiString, value, arithOperator, "[ Received  Product  Code] " & arithOperator & " " & Convert.ToString(value), "ReceivedProductCode")
            End Set
        End Property
#End Region

    End Class
End Class
