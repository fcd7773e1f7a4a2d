' Builds the filter criteria for the pallet-indicator report. Each public member turns a typed
' value, an operator and a caption into a call to the inherited SetFilter against ViewTableName.
' The getters read the same view and field names back through GetFilterValue or
' GetFilterParameter. Most field families (indicator, indicator type, facility, pallet status,
' pallet type, product) offer a Set method with a caller-supplied caption, a property whose setter
' builds the caption from the value, a list form for multi-select, and a _DataSource property
' feeding combo boxes. The combo sources need mSysArgs set first and return Nothing without it,
' and scalar getters fall back to String.Empty or 0 when nothing is stored.
Imports Torvovia.Core
Imports DorleZa.Models
Imports DorleZa.BusinessObjects.ProcessorExtensions

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class PalletIndicatorReportCriteriaArguments
        Inherits FilterArguments



        ''' <summary>
        ''' Sets a multi-value PalletId filter from a list of ids, using codes only to build the
        ''' caption. Null codes and an empty list both end with an empty caption, because
        ''' String.Join over no items returns "" and the length check then skips the prefix. For
        ''' codes {"P1", "P2"} the caption becomes "Pallet = (P1, P2)". Codes are only joined into
        ''' text and are never matched against values, so the two lists need not be the same length.
        ''' </summary>
        Public Sub SetPalletIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    strCodes = "Pallet = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            ' The whole values list is handed over as one filter value. That is why the ...Ids
            ' getters in this class test FieldValue for IList before reading it.
            Me.SetFilter(ViewTableName, "PalletId", DbType.Int32, values, "=", strCodes, "PalletId")
        End Sub


        ''' <summary>
        ''' The caption puts the operator straight after the label with no space, then a space and
        ''' the caller's description. Operator "&lt;&gt;" with description "P100" gives "Pallet
        ''' Number&lt;&gt; P100".
        ''' </summary>
        Public Sub SetPalletNumber(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
        End Sub

        ''' <summary>
        ''' The optional arithOperator only matters to the setter, which callers use as
        ''' PalletNumber("&lt;&gt;") = x. The getter ignores it and returns String.Empty when no
        ''' PalletNumber filter is stored, so an empty result alone does not show whether a filter
        ''' exists.
        ''' </summary>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(value As String)
                ' This caption is built from the value itself and has a space before the operator.
                ' The default operator with value "P100" reads "Pallet Number = P100".
                Me.SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property

        ''' <summary>
        ''' Single-id form of the PalletIndicatorId filter. It passes one Int32, while
        ''' SetPalletIndicatorIds and the PalletIndicatorIds setter pass a list under the same field
        ''' name.
        ''' </summary>
        Public Sub SetPalletIndicatorId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletIndicatorId", DbType.Int32, value, arithOperator, "Pallet Indicator" & arithOperator & " " & description, "PalletIndicatorId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no PalletIndicatorId filter is stored, so an id of 0 and no filter look
        ''' the same through this getter.
        ''' </summary>
        Public Property PalletIndicatorId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PalletIndicatorId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "PalletIndicatorId", DbType.Int32, value, arithOperator, "Pallet Indicator " & arithOperator & " " & Convert.ToString(value), "PalletIndicatorId")
            End Set
        End Property

        ''' <summary>
        ''' Rows for the indicator combo box. It returns Nothing until mSysArgs is set. Otherwise
        ''' every read builds a new PalletIndicator and fetches its list again, so reading it
        ''' repeatedly repeats the fetch.
        ''' </summary>
        Public ReadOnly Property PalletIndicator_DataSource() As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New PalletIndicator(Me.mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' List view of the same PalletIndicatorId field that the scalar members use. The getter
        ''' returns a new list and never Nothing: empty when no filter parameter exists, the stored
        ''' elements when FieldValue is an IList, or one item wrapping a scalar. A scalar 7 set
        ''' through PalletIndicatorId comes back as {7}, and a stored list {3, 5} comes back as a
        ''' new list {3, 5}.
        ''' </summary>
        Public Property PalletIndicatorIds As List(Of Object)
            Get
                Dim mFilterParameter = Me.GetFilterParameter(ViewTableName, "PalletIndicatorId")
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mReturnValue = New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        ' Elements are copied into a fresh list, so adding to or removing from the
                        ' returned list leaves the stored FieldValue list as it was.
                        For Each item In DirectCast(mFilterParameter.FieldValue, IList)
                            Dim value = item
                            mReturnValue.Add(value)
                        Next
                    Else
                        mReturnValue.Add(mFilterParameter.FieldValue)
                    End If
                    Return mReturnValue
                End If
            End Get
            Set(value As List(Of Object))
                ' Passes only the list and the "=" operator, with no caption and no trailing name.
                ' SetPalletIndicatorIds is the route that puts readable codes into the caption.
                Me.SetFilter(ViewTableName, "PalletIndicatorId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same caption rule as SetPalletIds with the label "Pallet Indicator". Codes {"RED",
        ''' "BLUE"} give "Pallet Indicator = (RED, BLUE)", and null or empty codes give an empty
        ''' caption.
        ''' </summary>
        Public Sub SetPalletIndicatorIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    strCodes = "Pallet Indicator = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PalletIndicatorId", DbType.Int32, values, "=", strCodes, "PalletIndicatorId")
        End Sub


        ''' <summary>
        ''' Text filter on the indicator code. The caption follows the Set-method pattern of label,
        ''' operator with no space, then the caller's description.
        ''' </summary>
        Public Sub SetPalletIndicatorCode(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletIndicatorCode", DbType.String, value, arithOperator, "Pallet Indicator Code" & arithOperator & " " & description, "PalletIndicatorCode")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and returns String.Empty when no code filter is stored.
        ''' </summary>
        Public Property PalletIndicatorCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletIndicatorCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletIndicatorCode", DbType.String, value, arithOperator, "Pallet Indicator Code " & arithOperator & " " & Convert.ToString(value), "PalletIndicatorCode")
            End Set
        End Property

        ''' <summary>
        ''' The description filter takes any operator the caller passes, and the string is forwarded
        ''' untouched to SetFilter.
        ''' </summary>
        Public Sub SetPalletIndicatorDescription(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletIndicatorDescription", DbType.String, value, arithOperator, "Pallet Indicator Description" & arithOperator & " " & description, "PalletIndicatorDescription")
        End Sub

        ''' <summary>
        ''' The setter's caption uses the value, so "Damaged" with "=" reads "Pallet Indicator
        ''' Description = Damaged".
        ''' </summary>
        Public Property PalletIndicatorDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletIndicatorDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletIndicatorDescription", DbType.String, value, arithOperator, "Pallet Indicator Description " & arithOperator & " " & Convert.ToString(value), "PalletIndicatorDescription")
            End Set
        End Property

        ''' <summary>
        ''' Single-id form of the indicator-type filter. The list members below write the same
        ''' PalletIndicatorTypeId field.
        ''' </summary>
        Public Sub SetPalletIndicatorTypeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletIndicatorTypeId", DbType.Int32, value, arithOperator, "Pallet Indicator Type" & arithOperator & " " & description, "PalletIndicatorTypeId")
        End Sub
        ''' <summary>
        ''' Like PalletIndicatorId, this reads 0 when nothing is stored.
        ''' </summary>
        Public Property PalletIndicatorTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PalletIndicatorTypeId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "PalletIndicatorTypeId", DbType.Int32, value, arithOperator, "Pallet Indicator Type " & arithOperator & " " & Convert.ToString(value), "PalletIndicatorTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Needs mSysArgs. Each read creates a PalletIndicatorType and runs a fresh combo-list
        ''' fetch.
        ''' </summary>
        Public ReadOnly Property PalletIndicatorType_DataSource() As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New PalletIndicatorType(Me.mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same shaping as PalletIndicatorIds on the PalletIndicatorTypeId field: an empty list
        ''' when unset, a scalar wrapped, a stored list copied.
        ''' </summary>
        Public Property PalletIndicatorTypeIds As List(Of Object)
            Get
                Dim mFilterParameter = Me.GetFilterParameter(ViewTableName, "PalletIndicatorTypeId")
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mReturnValue = New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each item In DirectCast(mFilterParameter.FieldValue, IList)
                            Dim value = item
                            mReturnValue.Add(value)
                        Next
                    Else
                        mReturnValue.Add(mFilterParameter.FieldValue)
                    End If
                    Return mReturnValue
                End If
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PalletIndicatorTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The caption prefix is "Pallet Indicator Type = (". Codes {"T1"} give "Pallet Indicator
        ''' Type = (T1)", and null or empty codes give an empty caption.
        ''' </summary>
        Public Sub SetPalletIndicatorTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    strCodes = "Pallet Indicator Type = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PalletIndicatorTypeId", DbType.Int32, values, "=", strCodes, "PalletIndicatorTypeId")
        End Sub


        ''' <summary>
        ''' Type-code filter. The caption has no space before the operator, unlike the property
        ''' setter below.
        ''' </summary>
        Public Sub SetPalletIndicatorTypeCode(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletIndicatorTypeCode", DbType.String, value, arithOperator, "Pallet Indicator Type Code" & arithOperator & " " & description, "PalletIndicatorTypeCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no type-code filter is stored, whatever operator is passed.
        ''' </summary>
        Public Property PalletIndicatorTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletIndicatorTypeCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletIndicatorTypeCode", DbType.String, value, arithOperator, "Pallet Indicator Type Code " & arithOperator & " " & Convert.ToString(value), "PalletIndicatorTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' Type-description filter in the Set-method pattern, with the caption taken from the
        ''' caller's description.
        ''' </summary>
        Public Sub SetPalletIndicatorTypeDescription(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletIndicatorTypeDescription", DbType.String, value, arithOperator, "Pallet Indicator Type Description" & arithOperator & " " & description, "PalletIndicatorTypeDescription")
        End Sub

        Public Property PalletIndicatorTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletIndicatorTypeDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletIndicatorTypeDescription", DbType.String, value, arithOperator, "Pallet Indicator Type Description " & arithOperator & " " & Convert.ToString(value), "PalletIndicatorTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Facility filters follow the same four-part pattern as the indicator filters, keyed on
        ''' the field name "FacilityId".
        ''' </summary>
        Public Sub SetFacilityId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
        End Sub
        ''' <summary>
        ''' A stored 0 and an absent filter both read as 0 here.
        ''' </summary>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "FacilityId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs. Otherwise a new Facility object fetches its combo list
        ''' on each read.
        ''' </summary>
        Public ReadOnly Property Facility_DataSource() As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Facility(Me.mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Shares "FacilityId" with the scalar members. A single id set through FacilityId is
        ''' returned as a one-item list.
        ''' </summary>
        Public Property FacilityIds As List(Of Object)
            Get
                Dim mFilterParameter = Me.GetFilterParameter(ViewTableName, "FacilityId")
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mReturnValue = New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each item In DirectCast(mFilterParameter.FieldValue, IList)
                            Dim value = item
                            mReturnValue.Add(value)
                        Next
                    Else
                        mReturnValue.Add(mFilterParameter.FieldValue)
                    End If
                    Return mReturnValue
                End If
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"F1", "F2"} give the caption "Facility = (F1, F2)". Null or empty codes give an
        ''' empty caption, while the id list is still applied.
        ''' </summary>
        Public Sub SetFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    strCodes = "Facility = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", strCodes, "FacilityId")
        End Sub


        ''' <summary>
        ''' Facility-code text filter. Operator "&lt;&gt;" with description "F1" gives "Facility
        ''' Code&lt;&gt; F1".
        ''' </summary>
        Public Sub SetFacilityCode(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator, "Facility Code" & arithOperator & " " & description, "FacilityCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no facility-code filter is stored.
        ''' </summary>
        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FacilityCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator, "Facility Code " & arithOperator & " " & Convert.ToString(value), "FacilityCode")
            End Set
        End Property

        ''' <summary>
        ''' Facility-description filter. The operator is forwarded as given, and the caption is
        ''' label, operator, space, description.
        ''' </summary>
        Public Sub SetFacilityDescription(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "FacilityDescription", DbType.String, value, arithOperator, "Facility Description" & arithOperator & " " & description, "FacilityDescription")
        End Sub

        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FacilityDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "FacilityDescription", DbType.String, value, arithOperator, "Facility Description " & arithOperator & " " & Convert.ToString(value), "FacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' This family writes the field name as "PalletStatusID" with a capital ID. Every member of
        ''' the family uses that same spelling so the getters find what the setters wrote, and
        ''' changing it in one place would split them apart.
        ''' </summary>
        Public Sub SetPalletStatusId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, arithOperator, "Pallet Status" & arithOperator & " " & description, "PalletStatusID")
        End Sub
        ''' <summary>
        ''' Reads "PalletStatusID" and returns 0 when nothing is stored.
        ''' </summary>
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PalletStatusID", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, arithOperator, "Pallet Status " & arithOperator & " " & Convert.ToString(value), "PalletStatusID")
            End Set
        End Property

        ''' <summary>
        ''' Needs mSysArgs. A new PalletStatus object is created and queried on every read.
        ''' </summary>
        Public ReadOnly Property PalletStatus_DataSource() As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New PalletStatus(Me.mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' The list form reads the same "PalletStatusID" field and follows the same empty, wrap or
        ''' copy rules as the other ...Ids getters.
        ''' </summary>
        Public Property PalletStatusIds As List(Of Object)
            Get
                Dim mFilterParameter = Me.GetFilterParameter(ViewTableName, "PalletStatusID")
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mReturnValue = New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each item In DirectCast(mFilterParameter.FieldValue, IList)
                            Dim value = item
                            mReturnValue.Add(value)
                        Next
                    Else
                        mReturnValue.Add(mFilterParameter.FieldValue)
                    End If
                    Return mReturnValue
                End If
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Caption rule with the label "Pallet Status". Codes {"OPEN"} give "Pallet Status =
        ''' (OPEN)".
        ''' </summary>
        Public Sub SetPalletStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    strCodes = "Pallet Status = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, values, "=", strCodes, "PalletStatusID")
        End Sub


        ''' <summary>
        ''' Status has no code filter in this class, only this description filter and the id
        ''' filters.
        ''' </summary>
        Public Sub SetPalletStatusDescription(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletStatusDescription", DbType.String, value, arithOperator, "Pallet Status Description" & arithOperator & " " & description, "PalletStatusDescription")
        End Sub

        Public Property PalletStatusDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletStatusDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletStatusDescription", DbType.String, value, arithOperator, "Pallet Status Description " & arithOperator & " " & Convert.ToString(value), "PalletStatusDescription")
            End Set
        End Property

        ''' <summary>
        ''' As with status, this family spells the field "PalletTypeID", and all its members share
        ''' that spelling.
        ''' </summary>
        Public Sub SetPalletTypeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type" & arithOperator & " " & description, "PalletTypeID")
        End Sub
        ''' <summary>
        ''' The getter ignores arithOperator and returns 0 when no pallet-type filter is stored.
        ''' </summary>
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PalletTypeID", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type " & arithOperator & " " & Convert.ToString(value), "PalletTypeID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise each read fetches a new PalletType
        ''' combo list.
        ''' </summary>
        Public ReadOnly Property PalletType_DataSource() As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New PalletType(Me.mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Wraps a scalar stored by PalletTypeId into a one-item list, copies a stored list, and
        ''' returns an empty list when unset.
        ''' </summary>
        Public Property PalletTypeIds As List(Of Object)
            Get
                Dim mFilterParameter = Me.GetFilterParameter(ViewTableName, "PalletTypeID")
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mReturnValue = New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each item In DirectCast(mFilterParameter.FieldValue, IList)
                            Dim value = item
                            mReturnValue.Add(value)
                        Next
                    Else
                        mReturnValue.Add(mFilterParameter.FieldValue)
                    End If
                    Return mReturnValue
                End If
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"EURO", "STD"} give "Pallet Type = (EURO, STD)". Null codes give an empty
        ''' caption.
        ''' </summary>
        Public Sub SetPalletTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    strCodes = "Pallet Type = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, values, "=", strCodes, "PalletTypeID")
        End Sub


        ''' <summary>
        ''' Pallet-type code filter with the caller's description as its caption text.
        ''' </summary>
        Public Sub SetPalletTypeCode(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code" & arithOperator & " " & description, "PalletTypeCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no pallet-type code filter is stored.
        ''' </summary>
        Public Property PalletTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletTypeCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code " & arithOperator & " " & Convert.ToString(value), "PalletTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' Pallet-type description filter, built the same way as the other Set methods.
        ''' </summary>
        Public Sub SetPalletTypeDescription(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description" & arithOperator & " " & description, "PalletTypeDescription")
        End Sub

        Public Property PalletTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletTypeDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description " & arithOperator & " " & Convert.ToString(value), "PalletTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Product filters repeat the four-part pattern on the field "ProductId".
        ''' </summary>
        Public Sub SetProductId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no product filter is stored.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "ProductId", 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property

        ''' <summary>
        ''' Needs mSysArgs. Each read constructs a Product and fetches its combo list.
        ''' </summary>
        Public ReadOnly Property Product_DataSource() As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Product(Me.mSysArgs).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' The list view of "ProductId" never returns Nothing: an empty list when unset, a wrapped
        ''' scalar, or a copied list.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim mFilterParameter = Me.GetFilterParameter(ViewTableName, "ProductId")
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mReturnValue = New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each item In DirectCast(mFilterParameter.FieldValue, IList)
                            Dim value = item
                            mReturnValue.Add(value)
                        Next
                    Else
                        mReturnValue.Add(mFilterParameter.FieldValue)
                    End If
                    Return mReturnValue
                End If
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"A", "B"} give "Product = (A, B)". Empty or null codes give an empty caption,
        ''' while the values still become the filter.
        ''' </summary>
        Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strCodes As String
            If codes IsNot Nothing Then
                strCodes = String.Join(", ", codes)
                If Len(strCodes) > 0 Then
                    strCodes = "Product = (" & strCodes & ")"
                End If
            Else
                strCodes = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", strCodes, "ProductId")
        End Sub


        ''' <summary>
        ''' Product-code filter. Operator "&lt;&gt;" with description "A" gives "Product
        ''' Code&lt;&gt; A".
        ''' </summary>
        Public Sub SetProductCode(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when no product-code filter is stored and ignores its
        ''' operator argument.
        ''' </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        ''' <summary>
        ''' Product-description filter with the caption taken from the caller's description.
        ''' </summary>
        Public Sub SetProductDescription(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' VarietyId has only this Set method in the class, with no property, list form or data
        ''' source, so its caption always comes from the caller. Description "V1" with "=" gives
        ''' "Variety= V1".
        ''' </summary>
        Public Sub SetVarietyId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub


    End Class

End Class
