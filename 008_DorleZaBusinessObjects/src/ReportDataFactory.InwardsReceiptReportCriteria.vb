' Exposes typed filter settings for the vw_InwardsReceiptReport view through the nested arguments
' class. Its getters read, and its setters write, filter entries held by the inherited
' FilterArguments store, keyed by the view name plus a column name. Scalar properties and SetX
' methods record one value with a comparison operator and a readable description such as "Batch =
' 12". The XIds properties and SetXIds methods store a whole list for one column under "=", and
' the XIds getters turn either shape back into a list. ReceiptedDate also supports a dynamic
' parameter type and a from/to range whose two bounds share one column but use parameter names
' from GetFromParameterName and GetToParameterName.
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class InwardsReceiptReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Every member below passes this as the view key of each filter call, so all filters of
        ''' this class are grouped under one name; changing it moves every filter to a different
        ''' key.
        ''' </summary>
        Public Const ViewTableName As String = "vw_InwardsReceiptReport"

        ''' <summary>
        '''   Gets or sets the ReceiptedDateFilterValue.
        ''' </summary>
        ''' <value>The ReceiptedDateFilterValue value.</value>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' arithOperator is not used when reading; the value is looked up by view and
                ' column only, with DateTime.MinValue handed over as the fallback.
                Return Me.GetFilterValue(Of DateTime)(Me.ViewTableName, "ReceiptedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' Stores under parameter name ReceiptedDate with the caller's operator;
                ' Convert.ToString formats the date with the current culture and includes the
                ' time, unlike the range members below, which show the date only.
                Me.SetFilter(Me.ViewTableName, "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date " & arithOperator & " " & Convert.ToString(value), "ReceiptedDate")
            End Set
        End Property

        ''' <summary>
        ''' Asks the inherited HasDynamicParameter whether a dynamic parameter is registered for the
        ''' ReceiptedDate column of this view.
        ''' </summary>
        Public Function HasDynamicReceiptedDate() As Boolean
            Return Me.HasDynamicParameter(Me.ViewTableName, "ReceiptedDate")
        End Function

        ''' <summary>
        '''   Gets or sets the ReceiptedDateDynamicParameterTypeID.
        ''' </summary>
        ''' <value>The ReceiptedDateDynamicParameterTypeID value.</value>
        Public Property ReceiptedDateDynamicParameterTypeID() As String
            Get
                ' Reads the dynamic parameter object itself, because the type ID lives on it
                ' rather than in the filter value.
                Dim param As Torvovia.Core.DynamicFilterParameter = Me.GetDynamicFilterParameter(Me.ViewTableName, "ReceiptedDate")
                ' No dynamic parameter gives String.Empty, never Nothing, so callers can compare
                ' the result without a null check.
                If param Is Nothing Then Return String.Empty
                Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Passes DbType.DateTime and parameter name ReceiptedDate to SetDynamicFilter; no
                ' description text is built on this path.
                Me.SetDynamicFilter(Me.ViewTableName, "ReceiptedDate", DbType.DateTime, value, "ReceiptedDate")
            End Set
        End Property

        Public Sub SetReceiptedDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets both bounds in one call with two descriptions built by ToShortDateString, so
            ' the text shows dates only. fromDate is not compared with toDate here, so a reversed
            ' pair is passed through as given.
            Me.SetDateRange(Me.ViewTableName, "ReceiptedDate", fromDate, toDate, "Receipted Date >= " & fromDate.ToShortDateString, "Receipted Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromReceiptedDate() As DateTime
            Get
                ' The lower bound shares the ReceiptedDate column and is found by its
                ' from-parameter name; its fallback is Constants.EmptyDateValue, not the
                ' DateTime.MinValue used by ReceiptedDate.
                Return Me.GetFilterValue(Of DateTime)(Me.ViewTableName, "ReceiptedDate", Me.GetFromParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                ' The operator is always ">=", whatever ReceiptedDate was given, and the entry is
                ' stored under the name GetFromParameterName derives from ReceiptedDate.
                Me.SetFilter(Me.ViewTableName, "ReceiptedDate", DbType.DateTime, value, ">=", "Receipted Date >= " & value.ToShortDateString, Me.GetFromParameterName("ReceiptedDate"))
            End Set
        End Property

        Public Property ToReceiptedDate() As DateTime
            Get
                ' Mirrors FromReceiptedDate for the upper bound: the same column, the to-parameter
                ' name and the same EmptyDateValue fallback.
                Return Me.GetFilterValue(Of DateTime)(Me.ViewTableName, "ReceiptedDate", Me.GetToParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                ' The operator is always "<=". The value keeps any time part, but
                ' ToShortDateString leaves that time out of the description.
                Me.SetFilter(Me.ViewTableName, "ReceiptedDate", DbType.DateTime, value, "<=", "Receipted Date <= " & value.ToShortDateString, Me.GetToParameterName("ReceiptedDate"))
            End Set
        End Property


        Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Builds the text from the caller's description, not the ID, with no space before the
            ' operator: SetSupplierId(7, "North") gives "Supplier= North", while 7 is stored as
            ' Int32.
            Me.SetFilter(Me.ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        ''' <summary>
        '''  Gets or sets the SupplierId.
        ''' </summary>
        ''' <value>The SupplierId value.</value>
        ''' <returns>The SupplierId.</returns>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback handed to the lookup, so before reading 0 as a real ID, check
                ' whether GetFilterParameter returns Nothing.
                Return Me.GetFilterValue(Of Integer)(Me.ViewTableName, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The description shows the number itself: SupplierId("<>") = 42 records 42 with
                ' "<>" and the text "Supplier <> 42".
                Me.SetFilter(Me.ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        '''   Gets or sets the list of selected SupplierId values.
        ''' </summary>
        ''' <value>The list of SupplierId values</value>
        Public Property SupplierIds() As List(Of Object)
            Get
                ' Reads the raw FilterParameter instead of GetFilterValue, because the SupplierId
                ' column may hold one Int32 from the scalar setters or a list from the list
                ' setters.
                Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(Me.ViewTableName, "SupplierId")
                ' No filter gives an empty list, never Nothing, so callers can loop or check Count
                ' straight away.
                If param Is Nothing Then Return New List(Of Object)
                Dim selList As New List(Of Object)
                ' A stored list is copied element by element into a fresh list, so adding to or
                ' removing from the result leaves the stored filter unchanged.
                If TypeOf param.FieldValue Is IList Then
                    For Each value As Object In CType(param.FieldValue, IList)
                        selList.Add(value)
                    Next
                Else
                    ' A scalar becomes a one-item list, e.g. 42 gives {42}. A stored Nothing also
                    ' gives one item, Nothing, because TypeOf Nothing Is IList is False.
                    selList.Add(param.FieldValue)
                End If
                Return selList
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes to the same SupplierId column key as the scalar members, which is why the
                ' getter must handle both shapes; this overload gets no description or parameter
                ' name.
                Me.SetFilter(Me.ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values become the filter value, and codes only feed the description; the two lists are
        ''' not matched or counted against each other here.
        ''' </summary>
        Public Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codeList As String
            If codes IsNot Nothing Then
                ' String.Join calls ToString on each item and treats Nothing as empty, e.g.
                ' {"S01", "S02"} gives "S01, S02".
                codeList = String.Join(", ", codes)
                ' An empty codes list joins to "" and stays "" instead of becoming "Supplier =
                ' ()"; otherwise the text is e.g. "Supplier = (S01, S02)".
                If Len(codeList) > 0 Then codeList = "Supplier = (" & codeList & ")"
            Else
                ' Nothing for codes gives an empty description; values is not checked for Nothing
                ' here.
                codeList = String.Empty
            End If
            ' Uses the fixed "=" operator and parameter name SupplierId, the same name the scalar
            ' setters use.
            Me.SetFilter(Me.ViewTableName, "SupplierId", DbType.Int32, values, "=", codeList, "SupplierId")
        End Sub

        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' A text counterpart of SetSupplierId: the code is stored as DbType.String, and the
            ' caller's description, not the code, appears after the operator.
            Me.SetFilter(Me.ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub

        ''' <summary>
        '''  Gets or sets the SupplierCode.
        ''' </summary>
        ''' <value>The SupplierCode value.</value>
        ''' <returns>The SupplierCode.</returns>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback handed to the lookup; arithOperator again plays no
                ' part in reading.
                Return Me.GetFilterValue(Of String)(Me.ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' A Nothing value adds nothing to the text, because VB's & treats Nothing as an
                ' empty string, which gives "Supplier Code = ".
                Me.SetFilter(Me.ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Free-text filter on the SupplierDescription column; e.g.
            ' SetSupplierDescription("Farm A", "Farm A") builds "Supplier Description= Farm A".
            Me.SetFilter(Me.ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        ''' <summary>
        '''  Gets or sets the SupplierDescription.
        ''' </summary>
        ''' <value>The SupplierDescription value.</value>
        ''' <returns>The SupplierDescription.</returns>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Same String.Empty fallback as SupplierCode.
                Return Me.GetFilterValue(Of String)(Me.ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' SupplierDescription("<>") = "Farm A" records the value with "<>" and the text
                ' "Supplier Description <> Farm A".
                Me.SetFilter(Me.ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property

        Public Sub SetSourceFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Integer filter with caller text: SetSourceFacilityId(3, "Depot", ">") stores 3 with
            ' ">" and the text "Source Facility> Depot".
            Me.SetFilter(Me.ViewTableName, "SourceFacilityId", DbType.Int32, value, arithOperator, "Source Facility" & arithOperator & " " & description, "SourceFacilityId")
        End Sub

        ''' <summary>
        '''  Gets or sets the SourceFacilityId.
        ''' </summary>
        ''' <value>The SourceFacilityId value.</value>
        ''' <returns>The SourceFacilityId.</returns>
        Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads only a scalar reading of the column; when a list may be stored there, use
                ' SourceFacilityIds, which handles both shapes.
                Return Me.GetFilterValue(Of Integer)(Me.ViewTableName, "SourceFacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The description shows the raw number, e.g. 3 with ">=" gives "Source Facility >=
                ' 3".
                Me.SetFilter(Me.ViewTableName, "SourceFacilityId", DbType.Int32, value, arithOperator, "Source Facility " & arithOperator & " " & Convert.ToString(value), "SourceFacilityId")
            End Set
        End Property

        ''' <summary>
        '''   Gets or sets the list of selected SourceFacilityId values.
        ''' </summary>
        ''' <value>The list of SourceFacilityId values</value>
        Public Property SourceFacilityIds() As List(Of Object)
            Get
                ' Same single-or-list reading as SupplierIds, keyed on the SourceFacilityId
                ' column.
                Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(Me.ViewTableName, "SourceFacilityId")
                ' An absent filter gives an empty list.
                If param Is Nothing Then Return New List(Of Object)
                Dim selList As New List(Of Object)
                ' A list written by SetSourceFacilityIds or the setter below is copied in its
                ' original order.
                If TypeOf param.FieldValue Is IList Then
                    For Each value As Object In CType(param.FieldValue, IList)
                        selList.Add(value)
                    Next
                Else
                    ' A value from SourceFacilityId becomes the only element.
                    selList.Add(param.FieldValue)
                End If
                Return selList
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the whole list with "=" and no description text.
                Me.SetFilter(Me.ViewTableName, "SourceFacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetSourceFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                ' Codes {"F1", "F2"} give "Source Facility = (F1, F2)"; Nothing or an empty list
                ' leaves the text empty.
                If Len(codeList) > 0 Then codeList = "Source Facility = (" & codeList & ")"
            Else
                codeList = String.Empty
            End If
            ' Only values reach the filter, under parameter name SourceFacilityId.
            Me.SetFilter(Me.ViewTableName, "SourceFacilityId", DbType.Int32, values, "=", codeList, "SourceFacilityId")
        End Sub

        Public Sub SetSourceFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The text code goes to its own SourceFacilityCode column as DbType.String, apart from
            ' the integer SourceFacilityId.
            Me.SetFilter(Me.ViewTableName, "SourceFacilityCode", DbType.String, value, arithOperator, "Source Facility Code" & arithOperator & " " & description, "SourceFacilityCode")
        End Sub

        ''' <summary>
        '''  Gets or sets the SourceFacilityCode.
        ''' </summary>
        ''' <value>The SourceFacilityCode value.</value>
        ''' <returns>The SourceFacilityCode.</returns>
        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty string is the fallback for the source facility code.
                Return Me.GetFilterValue(Of String)(Me.ViewTableName, "SourceFacilityCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' E.g. SourceFacilityCode = "F1" gives "Source Facility Code = F1" under the
                ' default "=".
                Me.SetFilter(Me.ViewTableName, "SourceFacilityCode", DbType.String, value, arithOperator, "Source Facility Code " & arithOperator & " " & Convert.ToString(value), "SourceFacilityCode")
            End Set
        End Property

        Public Sub SetSourceFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Filter on the SourceFacilityDescription text column with the caller's wording after
            ' the operator.
            Me.SetFilter(Me.ViewTableName, "SourceFacilityDescription", DbType.String, value, arithOperator, "Source Facility Description" & arithOperator & " " & description, "SourceFacilityDescription")
        End Sub

        ''' <summary>
        '''  Gets or sets the SourceFacilityDescription.
        ''' </summary>
        ''' <value>The SourceFacilityDescription value.</value>
        ''' <returns>The SourceFacilityDescription.</returns>
        Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty fallback, with no use of arithOperator.
                Return Me.GetFilterValue(Of String)(Me.ViewTableName, "SourceFacilityDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' A Nothing value leaves the text ending in the operator and a space.
                Me.SetFilter(Me.ViewTableName, "SourceFacilityDescription", DbType.String, value, arithOperator, "Source Facility Description " & arithOperator & " " & Convert.ToString(value), "SourceFacilityDescription")
            End Set
        End Property

        Public Sub SetDestinationFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Integer destination filter: SetDestinationFacilityId(5, "Store") stores 5 with "="
            ' and the text "Destination Facility= Store".
            Me.SetFilter(Me.ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator, "Destination Facility" & arithOperator & " " & description, "DestinationFacilityId")
        End Sub

        ''' <summary>
        '''  Gets or sets the DestinationFacilityId.
        ''' </summary>
        ''' <value>The DestinationFacilityId value.</value>
        ''' <returns>The DestinationFacilityId.</returns>
        Public Property DestinationFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 fallback; a list stored under this column is read through
                ' DestinationFacilityIds.
                Return Me.GetFilterValue(Of Integer)(Me.ViewTableName, "DestinationFacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                ' 5 with "<>" gives "Destination Facility <> 5".
                Me.SetFilter(Me.ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator, "Destination Facility " & arithOperator & " " & Convert.ToString(value), "DestinationFacilityId")
            End Set
        End Property

        ''' <summary>
        '''   Gets or sets the list of selected DestinationFacilityId values.
        ''' </summary>
        ''' <value>The list of DestinationFacilityId values</value>
        Public Property DestinationFacilityIds() As List(Of Object)
            Get
                ' Raw parameter read, because the DestinationFacilityId column can hold a scalar
                ' or a list.
                Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(Me.ViewTableName, "DestinationFacilityId")
                ' No filter gives a new empty list.
                If param Is Nothing Then Return New List(Of Object)
                Dim selList As New List(Of Object)
                ' A stored list is copied into a new List(Of Object).
                If TypeOf param.FieldValue Is IList Then
                    For Each value As Object In CType(param.FieldValue, IList)
                        selList.Add(value)
                    Next
                Else
                    ' A scalar or Nothing is wrapped as a single element.
                    selList.Add(param.FieldValue)
                End If
                Return selList
            End Get
            Set(ByVal value As List(Of Object))
                ' List write with "=" and no description or parameter name.
                Me.SetFilter(Me.ViewTableName, "DestinationFacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetDestinationFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                ' The text is "Destination Facility = (" plus the joined codes plus ")", and only
                ' when the join is non-empty.
                If Len(codeList) > 0 Then codeList = "Destination Facility = (" & codeList & ")"
            Else
                codeList = String.Empty
            End If
            ' Parameter name DestinationFacilityId, the same as the scalar setters.
            Me.SetFilter(Me.ViewTableName, "DestinationFacilityId", DbType.Int32, values, "=", codeList, "DestinationFacilityId")
        End Sub

        Public Sub SetDestinationFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Destination code as DbType.String in its own column, with the caller's description
            ' shown.
            Me.SetFilter(Me.ViewTableName, "DestinationFacilityCode", DbType.String, value, arithOperator, "Destination Facility Code" & arithOperator & " " & description, "DestinationFacilityCode")
        End Sub

        ''' <summary>
        '''  Gets or sets the DestinationFacilityCode.
        ''' </summary>
        ''' <value>The DestinationFacilityCode value.</value>
        ''' <returns>The DestinationFacilityCode.</returns>
        Public Property DestinationFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty string fallback for the destination code.
                Return Me.GetFilterValue(Of String)(Me.ViewTableName, "DestinationFacilityCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' E.g. DestinationFacilityCode = "D9" gives "Destination Facility Code = D9".
                Me.SetFilter(Me.ViewTableName, "DestinationFacilityCode", DbType.String, value, arithOperator, "Destination Facility Code " & arithOperator & " " & Convert.ToString(value), "DestinationFacilityCode")
            End Set
        End Property

        Public Sub SetDestinationFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Text filter on DestinationFacilityDescription using the caller's description.
            Me.SetFilter(Me.ViewTableName, "DestinationFacilityDescription", DbType.String, value, arithOperator, "Destination Facility Description" & arithOperator & " " & description, "DestinationFacilityDescription")
        End Sub

        ''' <summary>
        '''  Gets or sets the DestinationFacilityDescription.
        ''' </summary>
        ''' <value>The DestinationFacilityDescription value.</value>
        ''' <returns>The DestinationFacilityDescription.</returns>
        Public Property DestinationFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty through the lookup when given that fallback.
                Return Me.GetFilterValue(Of String)(Me.ViewTableName, "DestinationFacilityDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Nothing as the value yields "Destination Facility Description = " under the
                ' default operator.
                Me.SetFilter(Me.ViewTableName, "DestinationFacilityDescription", DbType.String, value, arithOperator, "Destination Facility Description " & arithOperator & " " & Convert.ToString(value), "DestinationFacilityDescription")
            End Set
        End Property

        Public Sub SetPalletId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Pallet ID stored as Int32 with caller text, e.g. SetPalletId(11, "P-11") gives
            ' "Pallet= P-11".
            Me.SetFilter(Me.ViewTableName, "PalletId", DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, "PalletId")
        End Sub

        ''' <summary>
        '''  Gets or sets the PalletId.
        ''' </summary>
        ''' <value>The PalletId value.</value>
        ''' <returns>The PalletId.</returns>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 fallback; a list stored under PalletId is read through PalletIds.
                Return Me.GetFilterValue(Of Integer)(Me.ViewTableName, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                ' 11 with ">" gives "Pallet > 11".
                Me.SetFilter(Me.ViewTableName, "PalletId", DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & Convert.ToString(value), "PalletId")
            End Set
        End Property

        ''' <summary>
        '''   Gets or sets the list of selected PalletId values.
        ''' </summary>
        ''' <value>The list of PalletId values</value>
        Public Property PalletIds() As List(Of Object)
            Get
                ' Reads the PalletId parameter directly, so both scalar and list shapes can be
                ' returned as a list.
                Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(Me.ViewTableName, "PalletId")
                ' An empty list stands for no pallet filter.
                If param Is Nothing Then Return New List(Of Object)
                Dim selList As New List(Of Object)
                ' A list value is copied in order into the result.
                If TypeOf param.FieldValue Is IList Then
                    For Each value As Object In CType(param.FieldValue, IList)
                        selList.Add(value)
                    Next
                Else
                    ' A single value becomes a one-element list.
                    selList.Add(param.FieldValue)
                End If
                Return selList
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list under PalletId with "=" and no description.
                Me.SetFilter(Me.ViewTableName, "PalletId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPalletIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                ' Codes {"P-11"} give "Pallet = (P-11)".
                If Len(codeList) > 0 Then codeList = "Pallet = (" & codeList & ")"
            Else
                codeList = String.Empty
            End If
            ' Passes values unchanged with parameter name PalletId.
            Me.SetFilter(Me.ViewTableName, "PalletId", DbType.Int32, values, "=", codeList, "PalletId")
        End Sub

        Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Pallet number as text (DbType.String) in its own PalletNumber column.
            Me.SetFilter(Me.ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub

        ''' <summary>
        '''  Gets or sets the PalletNumber.
        ''' </summary>
        ''' <value>The PalletNumber value.</value>
        ''' <returns>The PalletNumber.</returns>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty string fallback for the pallet number.
                Return Me.GetFilterValue(Of String)(Me.ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' E.g. PalletNumber("<>") = "A1" gives "Pallet Number <> A1".
                Me.SetFilter(Me.ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property

        Public Sub SetPacks(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Packs is an integer filter with a caller-chosen operator; SetPacks(10, "ten", ">")
            ' gives "Packs> ten".
            Me.SetFilter(Me.ViewTableName, "Packs", DbType.Int32, value, arithOperator, "Packs" & arithOperator & " " & description, "Packs")
        End Sub

        ''' <summary>
        '''  Gets or sets the Packs.
        ''' </summary>
        ''' <value>The Packs value.</value>
        ''' <returns>The Packs.</returns>
        Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 fallback; Packs has only the scalar form, so no list reading handles this
                ' column.
                Return Me.GetFilterValue(Of Integer)(Me.ViewTableName, "Packs", 0)
            End Get
            Set(ByVal value As Integer)
                ' Packs(">=") = 10 gives "Packs >= 10".
                Me.SetFilter(Me.ViewTableName, "Packs", DbType.Int32, value, arithOperator, "Packs " & arithOperator & " " & Convert.ToString(value), "Packs")
            End Set
        End Property

        Public Sub SetBatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Batch ID stored as Int32 with caller text, e.g. SetBatchId(12, "B12") gives "Batch=
            ' B12".
            Me.SetFilter(Me.ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch" & arithOperator & " " & description, "BatchId")
        End Sub

        ''' <summary>
        '''  Gets or sets the BatchId.
        ''' </summary>
        ''' <value>The BatchId value.</value>
        ''' <returns>The BatchId.</returns>
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 fallback; a list under BatchId is read through BatchIds.
                Return Me.GetFilterValue(Of Integer)(Me.ViewTableName, "BatchId", 0)
            End Get
            Set(ByVal value As Integer)
                ' 12 with the default "=" gives "Batch = 12".
                Me.SetFilter(Me.ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch " & arithOperator & " " & Convert.ToString(value), "BatchId")
            End Set
        End Property

        ''' <summary>
        '''   Gets or sets the list of selected BatchId values.
        ''' </summary>
        ''' <value>The list of BatchId values</value>
        Public Property BatchIds() As List(Of Object)
            Get
                ' Direct parameter read, because BatchId can hold a scalar or a list.
                Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(Me.ViewTableName, "BatchId")
                ' Missing filter gives an empty list.
                If param Is Nothing Then Return New List(Of Object)
                Dim selList As New List(Of Object)
                ' Copies a stored list element by element.
                If TypeOf param.FieldValue Is IList Then
                    For Each value As Object In CType(param.FieldValue, IList)
                        selList.Add(value)
                    Next
                Else
                    ' Wraps a scalar as the sole element.
                    selList.Add(param.FieldValue)
                End If
                Return selList
            End Get
            Set(ByVal value As List(Of Object))
                ' List write under BatchId with "=" and no description.
                Me.SetFilter(Me.ViewTableName, "BatchId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetBatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                ' Codes {"B12", "B13"} give "Batch = (B12, B13)".
                If Len(codeList) > 0 Then codeList = "Batch = (" & codeList & ")"
            Else
                codeList = String.Empty
            End If
            ' Only values go to the filter, under parameter name BatchId.
            Me.SetFilter(Me.ViewTableName, "BatchId", DbType.Int32, values, "=", codeList, "BatchId")
        End Sub

        Public Sub SetBatchCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Batch code as DbType.String in the BatchCode column.
            Me.SetFilter(Me.ViewTableName, "BatchCode", DbType.String, value, arithOperator, "Batch Code" & arithOperator & " " & description, "BatchCode")
        End Sub

        ''' <summary>
        '''  Gets or sets the BatchCode.
        ''' </summary>
        ''' <value>The BatchCode value.</value>
        ''' <returns>The BatchCode.</returns>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty string fallback for the batch code.
                Return Me.GetFilterValue(Of String)(Me.ViewTableName, "BatchCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' E.g. BatchCode = "B12" gives "Batch Code = B12".
                Me.SetFilter(Me.ViewTableName, "BatchCode", DbType.String, value, arithOperator, "Batch Code " & arithOperator & " " & Convert.ToString(value), "BatchCode")
            End Set
        End Property

        Public Sub SetPlantingId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Planting ID stored as Int32, e.g. SetPlantingId(4, "Row 4") gives "Planting= Row 4".
            Me.SetFilter(Me.ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, "PlantingId")
        End Sub

        ''' <summary>
        '''  Gets or sets the PlantingId.
        ''' </summary>
        ''' <value>The PlantingId value.</value>
        ''' <returns>The PlantingId.</returns>
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 fallback; a list under PlantingId is read through PlantingIds.
                Return Me.GetFilterValue(Of Integer)(Me.ViewTableName, "PlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                ' 4 with "<" gives "Planting < 4".
                Me.SetFilter(Me.ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & Convert.ToString(value), "PlantingId")
            End Set
        End Property

        ''' <summary>
        '''   Gets or sets the list of selected PlantingId values.
        ''' </summary>
        ''' <value>The list of PlantingId values</value>
        Public Property PlantingIds() As List(Of Object)
            Get
                ' Direct parameter read, because PlantingId can hold a scalar or a list.
                Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(Me.ViewTableName, "PlantingId")
                ' Absent filter gives an empty list.
                If param Is Nothing Then Return New List(Of Object)
                Dim selList As New List(Of Object)
                ' A stored list is copied in order.
                If TypeOf param.FieldValue Is IList Then
                    For Each value As Object In CType(param.FieldValue, IList)
                        selList.Add(value)
                    Next
                Else
                    ' A scalar becomes a single element.
                    selList.Add(param.FieldValue)
                End If
                Return selList
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list with "=" and no description text.
                Me.SetFilter(Me.ViewTableName, "PlantingId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPlantingIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codeList As String
            If codes IsNot Nothing Then
                codeList = String.Join(", ", codes)
                ' Codes {"R4"} give "Planting = (R4)"; an empty join leaves the text empty.
                If Len(codeList) > 0 Then codeList = "Planting = (" & codeList & ")"
            Else
                codeList = String.Empty
            End If
            ' values reach the filter under parameter name PlantingId.
            Me.SetFilter(Me.ViewTableName, "PlantingId", DbType.Int32, values, "=", codeList, "PlantingId")
        End Sub

        Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Planting code as DbType.String in the PlantingCode column.
            Me.SetFilter(Me.ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code" & arithOperator & " " & description, "PlantingCode")
        End Sub

        ''' <summary>
        '''  Gets or sets the PlantingCode.
        ''' </summary>
        ''' <value>The PlantingCode value.</value>
        ''' <returns>The PlantingCode.</returns>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty string fallback for the planting code.
                Return Me.GetFilterValue(Of String)(Me.ViewTableName, "PlantingCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' E.g. PlantingCode = "R4" gives "Planting Code = R4".
                Me.SetFilter(Me.ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), "PlantingCode")
            End Set
        End Property

        Public Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Supplier module ID stored as Int32, e.g. SetSupplierModuleId(2, "M2") gives
            ' "Supplier Module= M2".
            Me.SetFilter(Me.ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
        End Sub

        ''' <summary>
        '''  Gets or sets the SupplierModuleId.
        ''' </summary>
        ''' <value>The SupplierModuleId value.</value>
        ''' <returns>The SupplierModuleId.</returns>
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 fallback; a list under this column is read through SupplierModuleIds.
                Return Me.GetFilterValue(Of Integer)(Me.ViewTableName, "SupplierModuleId", 0)
            End Get
            Set(ByVal value As Integer)
                ' 2 with "=" gives "Supplier Module = 2".
                Me.SetFilter(Me.ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        ''' <summary>
        '''   Gets or sets the list of selected SupplierModuleId values.
        ''' </summary>
        ''' <value>The list of SupplierModuleId values</value>
        Public Property SupplierModuleIds() As List(Of Object)
            Get
                ' Direct parameter read, because SupplierModuleId can hold a scalar or a list.
                Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(Me.ViewTableName, "SupplierModuleId")
                ' Missing filter gives an empty list.
                If param Is Nothing Then Return New List(Of Object)
                Dim selList As New List(Of Object)
                ' A stored list is copied element by element.
                If TypeOf param.FieldValue Is IList Then
                    For Each value As Object In CType(param.FieldValue, IList)
                        selList.Add(value)
                    Next
                Else
                    ' A scalar is returned as a one-item list.
                    selList.Add(param.FieldValue)
                End If
                Return selList
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with "=" and no description or parameter name.
                Me.SetFilter(Me.ViewTableName, "SupplierModuleId", DbType.Int32, value, "=")
            End Set
        End Property

    End Class
End Class
