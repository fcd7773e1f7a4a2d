Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class DeletedStockPivotCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

#Region "Vw_DeletedStockReport"

        ''' <summary>
        ''' The name of the reporting view table.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const ViewTableName As String = "vw_DeletedStockReport"

#Region "Transaction Type"

        ''' <summary>
        ''' Set and Get the Transaction Type selection.
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">The arithmetic Operator.  Optional.</param>
        ''' <returns>The Transactio Type value.</returns>
        ''' <remarks>
        ''' The value of the selected Transaction Type.
        ''' </remarks>
        <System.ComponentModel.DisplayName("Trans Type")>
        <Torvovia.Interfaces.RadPropertyKey(ViewTableName, "TransTypeId")>
        Public Property TransTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is passed as the fallback value, so a stored 0 cannot be told apart from it
                ' here. TransTypeIds returns an empty list when no filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "TransTypeId", 0)
            End Get
            Set(value As Integer)
                ' The operator goes into both the filter and its description. The value 3 with
                ' ">=" gives "Trans Type >= 3".
                SetFilter(ViewTableName, "TransTypeId", DbType.Int32, value, arithOperator, _
                    String.Format("Trans Type {0} {1}", arithOperator, Convert.ToString(value)), "TransTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Set and Get the selection paramters for Transaction Type.
        ''' </summary>
        ''' <value></value>
        ''' <returns>The collection of Transaction Type values.</returns>
        ''' <remarks></remarks>
        Public Property TransTypeIds As List(Of Object)
            Get
                'Get the current filter parameter.
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, "TransTypeId")
                ' An empty list, not Nothing, comes back when no filter is stored, so callers can
                ' loop over the result without a null check.
                If filterParam Is Nothing Then
                    'Return a new list to keep Intellisense from crashing.
                    Return New List(Of Object)
                End If
                'Create a list of objects containing the selection values.
                Dim values As New List(Of Object)
                ' A filter stored through TransTypeId holds a single Integer, while one stored
                ' through the list setters holds an IList. Both shapes come back here as a list.
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    'Process the list arguments assuming they are individual values.
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        ' Items are copied into a new list. Adding or removing entries on the
                        ' result does not change the stored filter value.
                        values.Add(item)
                    Next
                Else
                    'Single non-array value.
                    values.Add(filterParam.FieldValue)
                End If
                'Return the collection.
                Return values
            End Get
            Set(value As List(Of Object))
                ' This setter passes only the values and "=", with no description or parameter
                ' name. SetTransTypeIds passes both, so use it when the filter text must show the
                ' chosen codes.
                SetFilter(ViewTableName, "TransTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the Transaction Type filter with a list of values and codes.  
        ''' Supported arithmetic operators are "=" or "IN".
        ''' </summary>
        ''' <param name="values">Array of values to be set.</param>
        ''' <param name="codes">Corresponding list of codes for the paramaters.  Optional.</param>
        ''' <remarks></remarks>
        Public Sub SetTransTypeIds(ByVal [values] As List(Of Object), ByVal codes As List(Of Object))
            'Determine the filter description.
            Dim filterDescription As String
            ' Codes feed only the description; the filter itself uses the values. Nothing for
            ' codes leaves the description empty.
            If codes IsNot Nothing Then
                ' Each code is turned into text and joined. Codes "A" and "B" give "A, B", and an
                ' empty list joins to an empty string.
                filterDescription = String.Join(", ", codes)
                ' An empty join leaves the description empty rather than producing "Trans Type =
                ' ()".
                If Len(filterDescription) > 0 Then
                    ' The text always shows "=" and parentheses, even when several values are
                    ' selected. The operator passed below is "=" as well.
                    filterDescription = String.Format("Trans Type = ({0})", filterDescription)
                End If
            Else
                ' With no codes, the filter is still set from the values; only its text is blank.
                filterDescription = String.Empty
            End If
            'Set the filter.
            SetFilter(ViewTableName, "TransTypeId", DbType.Int32, values, _
                "=", filterDescription, "TransTypeId")
        End Sub

#End Region

#Region "Pack ID"

        ''' <summary>
        ''' Set the selected filter for a single value for Pack ID.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Pack ID.</remarks>
        Public Sub SetPackId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The label is followed straight by the operator and then the caller's description.
            ' SetPackId(12, "Bin 12") gives "Pack= Bin 12", while the PackId setter writes "Pack =
            ' 12".
            SetFilter(ViewTableName, "PackID", DbType.Int32, value, arithOperator, _
                String.Format("Pack{0} {1}", arithOperator, description), "PackID")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Pack ID.
        ''' </summary>
        ''' <value></value>
        ''' <returns>An integer value identifying the Pack ID.</returns>
        ''' <remarks></remarks>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                'Get the current filter value.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackID", 0)
            End Get
            Set(value As Integer)
                ' The description here is built from the number. PackId = 12 with "=" gives "Pack
                ' = 12".
                SetFilter(ViewTableName, "PackID", DbType.Int32, value, arithOperator, _
                    String.Format("Pack {0} {1}", arithOperator, Convert.ToString(value)), "PackID")
            End Set
        End Property

        ''' <summary>
        ''' Set and Get the filter values for Pack ID.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A collection of integer values.</returns>
        ''' <remarks>Used for searching for several Pack IDs.  Note the IN arithmetic operator is used.</remarks>
        Public Property PackIds As List(Of Object)
            Get
                'Get the current filter parameter.
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, "PackID")
                ' When no Pack ID filter is stored, an empty list comes back, so callers need no
                ' null check.
                If filterParam Is Nothing Then
                    'Return a new list to keep Intellisense from crashing.
                    Return New List(Of Object)
                End If
                'Create a list of objects containing the selection values.
                Dim values As New List(Of Object)
                ' A single Integer stored through PackId or SetPackId comes back as a one-item
                ' list.
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    'Process the list arguments assuming they are individual values.
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        ' Items are copied, so editing the returned list does not touch the stored
                        ' filter.
                        values.Add(item)
                    Next
                Else
                    'Single non-array value.
                    values.Add(filterParam.FieldValue)
                End If
                'Return the collection.
                Return values
            End Get
            Set(value As List(Of Object))
                ' Only the values and "=" are passed. SetPackIds also supplies the description and
                ' parameter name.
                SetFilter(ViewTableName, "PackID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the Pack ID filter with a list of values and codes.  
        ''' Supported arithmetic operators are "=" or "IN".
        ''' </summary>
        ''' <param name="values">Array of values to be set.</param>
        ''' <param name="codes">Corresponding list of codes for the paramaters.  Optional.</param>
        ''' <remarks></remarks>
        Public Sub SetPackIds(ByVal [values] As List(Of Object), ByVal codes As List(Of Object))
            'Determine the filter description.
            Dim filterDescription As String
            ' Codes only shape the description; the values decide the filter.
            If codes IsNot Nothing Then
                ' Codes "P1" and "P2" give "P1, P2". An empty list gives an empty string.
                filterDescription = String.Join(", ", codes)
                If Len(filterDescription) > 0 Then
                    ' Reached only when the joined text is not empty, so "Pack = ()" is never
                    ' produced.
                    filterDescription = String.Format("Pack = ({0})", filterDescription)
                End If
            Else
                ' With no codes, the description is empty but the values are still applied.
                filterDescription = String.Empty
            End If
            'Set the filter.
            SetFilter(ViewTableName, "PackID", DbType.Int32, values, _
                "=", filterDescription, "PackID")
        End Sub

#End Region

#Region "Pack Number"

        ''' <summary>
        ''' Set the selected filter for a single value for Pack Number.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Pack Number.</remarks>
        Public Sub SetPackNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The column name is bracketed because it contains a space. The getter reads by the
            ' exact string "[Pack Number]", so every setter for this field must pass it unchanged.
            ' The final name argument, "PackNumber", carries neither the space nor the brackets.
            SetFilter(ViewTableName, "[Pack Number]", DbType.String, value, arithOperator, _
                String.Format("[ Pack  Number]{0} {1}", arithOperator, description), "PackNumber")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Pack Number.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Pack Number.</returns>
        ''' <remarks></remarks>
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "[Pack Number]", String.Empty)
            End Get
            Set(value As String)
                ' The key must stay "[Pack Number]", the same string the getter above reads. The
                ' description is built from the value itself, not from caller text.
                SetFilter(ViewTableName, "[Pack Number]", DbType.String, value, arithOperator, _
                    String.Format("[ Pack  Number] {0} {1}", arithOperator, Convert.ToString(value)), "PackNumber")
            End Set
        End Property

#End Region

#Region "Pallet ID"

        ''' <summary>
        ''' Set the selected filter for a single value for Pallet ID.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Pallet ID.</remarks>
        Public Sub SetPalletId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description follows the operator with no space before it.
            ' SetPalletId(7, "Row 7") gives "Pallet= Row 7".
            SetFilter(ViewTableName, "PalletId", DbType.Int32, value, arithOperator, _
                String.Format("Pallet{0} {1}", arithOperator, description), "PalletId")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Pallet ID.
        ''' </summary>
        ''' <value></value>
        ''' <returns>An integer value identifying the Pallet ID.</returns>
        ''' <remarks></remarks>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                'Get the current filter value.
                Return GetFilterValue(Of Integer)(ViewTableName, "PalletId", 0)
            End Get
            Set(value As Integer)
                ' The key "PalletId" must match the getter above. The value 7 gives "Pallet = 7".
                SetFilter(ViewTableName, "PalletId", DbType.Int32, value, arithOperator, _
                    String.Format("Pallet {0} {1}", arithOperator, Convert.ToString(value)), "PalletId")
            End Set
        End Property

#End Region

#Region "Pallet Number"

        ''' <summary>
        ''' Set the selected filter for a single value for Pallet Number.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Pallet Number.</remarks>
        Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The bracketed "[Pallet Number]" is the key the getter reads. The final name argument
            ' drops the space and brackets.
            SetFilter(ViewTableName, "[Pallet Number]", DbType.String, value, arithOperator, _
                String.Format("[ Pallet  Number]{0} {1}", arithOperator, description), "PalletNumber")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Pallet Number.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Pallet Number.</returns>
        ''' <remarks></remarks>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "[Pallet Number]", String.Empty)
            End Get
            Set(value As String)
                ' The key must stay "[Pallet Number]" to match the getter and SetPalletNumber.
                SetFilter(ViewTableName, "[Pallet Number]", DbType.String, value, arithOperator, _
                    String.Format("[ Pallet  Number] {0} {1}", arithOperator, Convert.ToString(value)), "PalletNumber")
            End Set
        End Property

#End Region

#Region "ViewTransactionDate"

        ''' <summary>
        ''' Set the selected filter for a single value for Transaction Date.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Transaction Date.</remarks>
        Public Sub SetTransactionDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description is used as given, so its date format is whatever the caller
            ' chose.
            SetFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, arithOperator, _
                String.Format("Transaction Date{0} {1}", arithOperator, description), "TransactionDate")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Transaction Date.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A value of type Date</returns>
        ''' <remarks></remarks>
        Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                'Get the current filter value.
                Return GetFilterValue(Of Date)(ViewTableName, "TransactionDate", Nothing)
            End Get
            Set(value As Date)
                ' Convert.ToString on a Date keeps the time and uses the current culture, so this
                ' text can differ from the short-date text of the range setters. The getter above
                ' falls back to Nothing, which for a Date is Date.MinValue. The range getters fall
                ' back to EmptyDateValue instead, so compare each result against its own fallback.
                SetFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, arithOperator, _
                    String.Format("Transaction Date {0} {1}", arithOperator, Convert.ToString(value)), "TransactionDate")
            End Set
        End Property

        ''' <summary>
        ''' The dynamic parameter is looked up under the same table and field as the fixed date
        ''' filters and the from and to bounds.
        ''' </summary>
        Public Function HasDynamicTransactionDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "TransactionDate")
        End Function
        Public Property TransactionDateDynamicParameterTypeID() As String
            Get
                ' When no dynamic parameter is stored, this getter gives String.Empty rather than
                ' Nothing.
                Dim dynFilterParam As Torvovia.Core.DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "TransactionDate")
                If dynFilterParam Is Nothing Then
                    Return String.Empty
                End If
                Return dynFilterParam.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' The value here is a dynamic parameter type ID string, not a date, although
                ' DbType.DateTime is still passed for the field.
                SetDynamicFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, "TransactionDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets the selected filter to a date range.
        ''' </summary>
        ''' <param name="fromDate">The first date in the range.</param>
        ''' <param name="toDate">The second date in the range.</param>
        ''' <remarks>
        ''' Dates passed to this method do not need to be in any order.  
        ''' This method also ignores any time component in the passed 
        ''' fields and sets the field values to the start of the day for 
        ''' the fromDate and to the end of the day for the toDate.  
        ''' </remarks>
        Public Sub SetTransactionDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)

            ' The two descriptions are built from the dates in the order passed, through
            ' ToShortDateString. They show no time and follow the current culture's short date
            ' format.
            SetDateRange(ViewTableName, "TransactionDate", fromDate, toDate, _
                    String.Concat("Transaction Date >= ", fromDate.ToShortDateString), _
                    String.Concat("Transaction Date <= ", toDate.ToShortDateString))

        End Sub

        Public Property FromTransactionDate() As Date
            Get
                ' From and to bounds share the field "TransactionDate" and are told apart only by
                ' the names from GetFromParameterName and GetToParameterName. This getter and the
                ' FromTransactionDate setter must use the same helper, or the bound is looked up
                ' under a different name.
                Return GetFilterValue(Of Date)(ViewTableName, "TransactionDate", GetFromParameterName("TransactionDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)

                ' No time part is removed here, unlike the wording on SetTransactionDateDateRange.
                ' The value goes to SetFilter as given with a fixed ">=", and only the description
                ' is cut to the short date.
                SetFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, ">=", _
                    String.Concat("Transaction Date >= ", value.ToShortDateString), GetFromParameterName("TransactionDate"))

            End Set
        End Property
        Public Property ToTransactionDate() As Date
            Get
                ' The upper bound is looked up by the name from GetToParameterName. This must
                ' match the ToTransactionDate setter, because both bounds live under the one field
                ' "TransactionDate".
                Return GetFilterValue(Of Date)(ViewTableName, "TransactionDate", GetToParameterName("TransactionDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)

                ' The upper bound uses a fixed "<=" and passes the value as given, with any time
                ' part it carries. Only the description text drops the time.
                SetFilter(ViewTableName, "TransactionDate", DbType.DateTime, value, "<=", _
                    String.Concat("Transaction Date <= ", value.ToShortDateString), GetToParameterName("TransactionDate"))

            End Set
        End Property

#End Region

#Region "App User"

        ''' <summary>
        ''' Set the selected filter for a single value for App User.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single App User.</remarks>
        Public Sub SetAppUserId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description follows the operator directly. SetAppUserId(4, "Ann") gives
            ' "App User= Ann".
            SetFilter(ViewTableName, "AppUserId", DbType.Int32, value, arithOperator, _
                String.Format("App User{0} {1}", arithOperator, description), "AppUserId")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for App User.
        ''' </summary>
        ''' <value></value>
        ''' <returns>An integer value identifying the App User.</returns>
        ''' <remarks></remarks>
        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                'Get the current filter value.
                Return GetFilterValue(Of Integer)(ViewTableName, "AppUserId", 0)
            End Get
            Set(value As Integer)
                ' The key "AppUserId" is shared with AppUserIds and SetAppUserIds. This getter and
                ' the list property read the same stored filter.
                SetFilter(ViewTableName, "AppUserId", DbType.Int32, value, arithOperator, _
                    String.Format("App User {0} {1}", arithOperator, Convert.ToString(value)), "AppUserId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the DataSource for a combo control.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A System.Data.DataTable.</returns>
        ''' <remarks>
        ''' Access this property to populate the DataSource of a combo control.
        ''' </remarks>
        Public ReadOnly Property AppUser_DataSource() As System.Data.DataTable
            Get
                'Guard condition
                If mSysArgs Is Nothing Then Return Nothing

                'Get the data source.
                Return New Torvovia.Core.AppUser(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Set and Get the selection paramters for App User.
        ''' </summary>
        ''' <value></value>
        ''' <returns>The collection of App User values.</returns>
        ''' <remarks></remarks>
        Public Property AppUserIds As List(Of Object)
            Get
                'Get the current filter parameter.
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, "AppUserId")
                ' When no App User filter is stored, an empty list comes back rather than Nothing.
                If filterParam Is Nothing Then
                    'Return a new list to keep Intellisense from crashing.
                    Return New List(Of Object)
                End If
                'Create a list of objects containing the selection values.
                Dim values As New List(Of Object)
                ' A single Integer stored through AppUserId comes back as a one-item list.
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    'Process the list arguments assuming they are individual values.
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        ' Items are copied into a new list, so changes to the result do not reach
                        ' the filter.
                        values.Add(item)
                    Next
                Else
                    'Single non-array value.
                    values.Add(filterParam.FieldValue)
                End If
                'Return the collection.
                Return values
            End Get
            Set(value As List(Of Object))
                ' No description is passed here. SetAppUserIds builds one from the codes.
                SetFilter(ViewTableName, "AppUserId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the App User filter with a list of values and codes.  
        ''' Supported arithmetic operators are "=" or "IN".
        ''' </summary>
        ''' <param name="values">Array of values to be set.</param>
        ''' <param name="codes">Corresponding list of codes for the paramaters.  Optional.</param>
        ''' <remarks></remarks>
        Public Sub SetAppUserIds(ByVal [values] As List(Of Object), ByVal codes As List(Of Object))
            'Determine the filter description.
            Dim filterDescription As String
            ' Nothing for codes gives an empty description; the values still set the filter.
            If codes IsNot Nothing Then
                ' Codes "x" and "y" give "x, y". An empty list gives an empty string.
                filterDescription = String.Join(", ", codes)
                If Len(filterDescription) > 0 Then
                    ' Only reached when some code text exists, so the text never reads "App User =
                    ' ()".
                    filterDescription = String.Format("App User = ({0})", filterDescription)
                End If
            Else
                ' The filter is set from the values even though the description is empty.
                filterDescription = String.Empty
            End If
            'Set the filter.
            SetFilter(ViewTableName, "AppUserId", DbType.Int32, values, _
                "=", filterDescription, "AppUserId")
        End Sub

#End Region

#Region "Username"

        ''' <summary>
        ''' Set the selected filter for a single value for Username.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Username.</remarks>
        Public Sub SetUsername(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' "Username" has no space, so it is not bracketed. The getter reads by the same plain
            ' string.
            SetFilter(ViewTableName, "Username", DbType.String, value, arithOperator, _
                String.Format("Username{0} {1}", arithOperator, description), "Username")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Username.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Username.</returns>
        ''' <remarks></remarks>
        Public Property Username(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "Username", String.Empty)
            End Get
            Set(value As String)
                ' The key "Username" must match the getter above. The description repeats the
                ' value as given.
                SetFilter(ViewTableName, "Username", DbType.String, value, arithOperator, _
                    String.Format("Username {0} {1}", arithOperator, Convert.ToString(value)), "Username")
            End Set
        End Property

#End Region

#Region "Computer Name"

        ''' <summary>
        ''' Set the selected filter for a single value for Computer Name.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Computer Name.</remarks>
        Public Sub SetComputerName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The bracketed "[Computer Name]" is the key the getter reads. The final name argument
            ' has no space.
            SetFilter(ViewTableName, "[Computer Name]", DbType.String, value, arithOperator, _
                String.Format("[ Computer  Name]{0} {1}", arithOperator, description), "ComputerName")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Computer Name.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Computer Name.</returns>
        ''' <remarks></remarks>
        Public Property ComputerName(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "[Computer Name]", String.Empty)
            End Get
            Set(value As String)
                ' The key must stay "[Computer Name]" to match the getter and SetComputerName.
                SetFilter(ViewTableName, "[Computer Name]", DbType.String, value, arithOperator, _
                    String.Format("[ Computer  Name] {0} {1}", arithOperator, Convert.ToString(value)), "ComputerName")
            End Set
        End Property

#End Region

#Region "Pack Status"

        ''' <summary>
        ''' Set the selected filter for a single value for Pack Status.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Pack Status.</remarks>
        Public Sub SetPackStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The key is spelled "PackStatusID" with capital "ID". The getter, the list property
            ' and SetPackStatusIds all use that exact spelling.
            SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, _
                String.Format("Pack Status{0} {1}", arithOperator, description), "PackStatusID")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Pack Status.
        ''' </summary>
        ''' <value></value>
        ''' <returns>An integer value identifying the Pack Status.</returns>
        ''' <remarks></remarks>
        Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                'Get the current filter value.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackStatusID", 0)
            End Get
            Set(value As Integer)
                ' The key "PackStatusID" must match the getter and the list members. The value 2
                ' gives "Pack Status = 2".
                SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, _
                    String.Format("Pack Status {0} {1}", arithOperator, Convert.ToString(value)), "PackStatusID")
            End Set
        End Property

        ''' <summary>
        ''' Gets the DataSource for a combo control.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A System.Data.DataTable.</returns>
        ''' <remarks>
        ''' Access this property to populate the DataSource of a combo control.
        ''' </remarks>
        Public ReadOnly Property PackStatus_DataSource() As System.Data.DataTable
            Get
                'Guard condition
                If mSysArgs Is Nothing Then Return Nothing

                'Get the data source.
                Return New PackStatus(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Set and Get the selection paramters for Pack Status.
        ''' </summary>
        ''' <value></value>
        ''' <returns>The collection of Pack Status values.</returns>
        ''' <remarks></remarks>
        Public Property PackStatusIds As List(Of Object)
            Get
                'Get the current filter parameter.
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, "PackStatusID")
                ' When no Pack Status filter is stored, an empty list comes back rather than
                ' Nothing.
                If filterParam Is Nothing Then
                    'Return a new list to keep Intellisense from crashing.
                    Return New List(Of Object)
                End If
                'Create a list of objects containing the selection values.
                Dim values As New List(Of Object)
                ' A single Integer stored through PackStatusId comes back as a one-item list.
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    'Process the list arguments assuming they are individual values.
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        ' Items are copied, so the stored filter is not changed through the
                        ' result.
                        values.Add(item)
                    Next
                Else
                    'Single non-array value.
                    values.Add(filterParam.FieldValue)
                End If
                'Return the collection.
                Return values
            End Get
            Set(value As List(Of Object))
                ' Only the values and "=" are passed. SetPackStatusIds adds the description and
                ' parameter name.
                SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the Pack Status filter with a list of values and codes.  
        ''' Supported arithmetic operators are "=" or "IN".
        ''' </summary>
        ''' <param name="values">Array of values to be set.</param>
        ''' <param name="codes">Corresponding list of codes for the paramaters.  Optional.</param>
        ''' <remarks></remarks>
        Public Sub SetPackStatusIds(ByVal [values] As List(Of Object), ByVal codes As List(Of Object))
            'Determine the filter description.
            Dim filterDescription As String
            ' Codes affect only the description text.
            If codes IsNot Nothing Then
                ' An empty code list joins to an empty string.
                filterDescription = String.Join(", ", codes)
                If Len(filterDescription) > 0 Then
                    ' Reached only for non-empty code text.
                    filterDescription = String.Format("Pack Status = ({0})", filterDescription)
                End If
            Else
                ' With no codes, the values are applied with an empty description.
                filterDescription = String.Empty
            End If
            'Set the filter.
            SetFilter(ViewTableName, "PackStatusID", DbType.Int32, values, _
                "=", filterDescription, "PackStatusID")
        End Sub

#End Region

#Region "Pack Status"

        ''' <summary>
        ''' Set the selected filter for a single value for Pack Status.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Pack Status.</remarks>
        Public Sub SetPackStatus(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' This is a text column separate from PackStatusID. Filters on the two are kept under
            ' different field names, even though both regions carry the label "Pack Status".
            SetFilter(ViewTableName, "[Pack Status]", DbType.String, value, arithOperator, _
                String.Format("[ Pack  Status]{0} {1}", arithOperator, description), "PackStatus")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Pack Status.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Pack Status.</returns>
        ''' <remarks></remarks>
        Public Property PackStatus(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "[Pack Status]", String.Empty)
            End Get
            Set(value As String)
                ' The key "[Pack Status]" must match the getter above. Setting it leaves the
                ' PackStatusID filter under its own field name.
                SetFilter(ViewTableName, "[Pack Status]", DbType.String, value, arithOperator, _
                    String.Format("[ Pack  Status] {0} {1}", arithOperator, Convert.ToString(value)), "PackStatus")
            End Set
        End Property

#End Region

#Region "Packrun ID"

        ''' <summary>
        ''' Set the selected filter for a single value for Packrun ID.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Packrun ID.</remarks>
        Public Sub SetPackrunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The integer field "PackrunId" is distinct from the text field "Packrun". Both
            ' descriptions start with the same label.
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, _
                String.Format("Packrun{0} {1}", arithOperator, description), "PackrunId")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Packrun ID.
        ''' </summary>
        ''' <value></value>
        ''' <returns>An integer value identifying the Packrun ID.</returns>
        ''' <remarks></remarks>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                'Get the current filter value.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunId", 0)
            End Get
            Set(value As Integer)
                ' The value 5 gives "Packrun = 5", the same label the text Packrun setter uses.
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, _
                    String.Format("Packrun {0} {1}", arithOperator, Convert.ToString(value)), "PackrunId")
            End Set
        End Property

#End Region

#Region "Packrun"

        ''' <summary>
        ''' Set the selected filter for a single value for Packrun.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Packrun.</remarks>
        Public Sub SetPackrun(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Descriptions from this method and SetPackrunId both begin with "Packrun". Only the
            ' field name, "Packrun" here against "PackrunId", tells the two filters apart.
            SetFilter(ViewTableName, "Packrun", DbType.String, value, arithOperator, _
                String.Format("Packrun{0} {1}", arithOperator, description), "Packrun")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Packrun.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Packrun.</returns>
        ''' <remarks></remarks>
        Public Property Packrun(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "Packrun", String.Empty)
            End Get
            Set(value As String)
                ' The key "Packrun" must match the getter above. It is a separate field from
                ' "PackrunId".
                SetFilter(ViewTableName, "Packrun", DbType.String, value, arithOperator, _
                    String.Format("Packrun {0} {1}", arithOperator, Convert.ToString(value)), "Packrun")
            End Set
        End Property

#End Region

#Region "Product"

        ''' <summary>
        ''' Set the selected filter for a single value for Product.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Product.</remarks>
        Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description follows the operator directly. SetProductId(9, "Box") gives
            ' "Product= Box".
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, _
                String.Format("Product{0} {1}", arithOperator, description), "ProductId")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Product.
        ''' </summary>
        ''' <value></value>
        ''' <returns>An integer value identifying the Product.</returns>
        ''' <remarks></remarks>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                'Get the current filter value.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(value As Integer)
                ' The key "ProductId" is shared with ProductIds and SetProductIds.
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, _
                    String.Format("Product {0} {1}", arithOperator, Convert.ToString(value)), "ProductId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the DataSource for a combo control.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A System.Data.DataTable.</returns>
        ''' <remarks>
        ''' Access this property to populate the DataSource of a combo control.
        ''' </remarks>
        Public ReadOnly Property Product_DataSource() As System.Data.DataTable
            Get
                'Guard condition
                If mSysArgs Is Nothing Then Return Nothing

                'Get the data source.
                Return New Product(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Set and Get the selection paramters for Product.
        ''' </summary>
        ''' <value></value>
        ''' <returns>The collection of Product values.</returns>
        ''' <remarks></remarks>
        Public Property ProductIds As List(Of Object)
            Get
                'Get the current filter parameter.
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
                ' When no Product filter is stored, an empty list comes back rather than Nothing.
                If filterParam Is Nothing Then
                    'Return a new list to keep Intellisense from crashing.
                    Return New List(Of Object)
                End If
                'Create a list of objects containing the selection values.
                Dim values As New List(Of Object)
                ' A single Integer stored through ProductId comes back as a one-item list.
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    'Process the list arguments assuming they are individual values.
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        ' Items are copied into a new list; the stored value is left as it was.
                        values.Add(item)
                    Next
                Else
                    'Single non-array value.
                    values.Add(filterParam.FieldValue)
                End If
                'Return the collection.
                Return values
            End Get
            Set(value As List(Of Object))
                ' No description is passed here. SetProductIds supplies one from the codes.
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the Product filter with a list of values and codes.  
        ''' Supported arithmetic operators are "=" or "IN".
        ''' </summary>
        ''' <param name="values">Array of values to be set.</param>
        ''' <param name="codes">Corresponding list of codes for the paramaters.  Optional.</param>
        ''' <remarks></remarks>
        Public Sub SetProductIds(ByVal [values] As List(Of Object), ByVal codes As List(Of Object))
            'Determine the filter description.
            Dim filterDescription As String
            ' Nothing for codes leaves the description empty.
            If codes IsNot Nothing Then
                ' An empty code list joins to an empty string.
                filterDescription = String.Join(", ", codes)
                If Len(filterDescription) > 0 Then
                    ' Only non-empty code text is wrapped, so "Product = ()" is never produced.
                    filterDescription = String.Format("Product = ({0})", filterDescription)
                End If
            Else
                ' The values still set the filter when there are no codes.
                filterDescription = String.Empty
            End If
            'Set the filter.
            SetFilter(ViewTableName, "ProductId", DbType.Int32, values, _
                "=", filterDescription, "ProductId")
        End Sub

#End Region

#Region "Product Code"

        ''' <summary>
        ''' Set the selected filter for a single value for Product Code.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Product Code.</remarks>
        Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The bracketed "[Product Code]" is the key the getter reads. The final name argument
            ' has no space.
            SetFilter(ViewTableName, "[Product Code]", DbType.String, value, arithOperator, _
                String.Format("[ Product  Code]{0} {1}", arithOperator, description), "ProductCode")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Product Code.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Product Code.</returns>
        ''' <remarks></remarks>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "[Product Code]", String.Empty)
            End Get
            Set(value As String)
                ' The key must stay "[Product Code]" to match the getter and SetProductCode.
                SetFilter(ViewTableName, "[Product Code]", DbType.String, value, arithOperator, _
                    String.Format("[ Product  Code] {0} {1}", arithOperator, Convert.ToString(value)), "ProductCode")
            End Set
        End Property

#End Region

#Region "Product Description"

        ''' <summary>
        ''' Set the selected filter for a single value for Product Description.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Product Description.</remarks>
        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The bracketed "[Product Description]" is the key the getter reads.
            SetFilter(ViewTableName, "[Product Description]", DbType.String, value, arithOperator, _
                String.Format("[ Product  Description]{0} {1}", arithOperator, description), "ProductDescription")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Product Description.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Product Description.</returns>
        ''' <remarks></remarks>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "[Product Description]", String.Empty)
            End Get
            Set(value As String)
                ' The key must stay "[Product Description]" to match the getter and
                ' SetProductDescription.
                SetFilter(ViewTableName, "[Product Description]", DbType.String, value, arithOperator, _
                    String.Format("[ Product  Description] {0} {1}", arithOperator, Convert.ToString(value)), "ProductDescription")
            End Set
        End Property

#End Region

#Region "Produce"

        ''' <summary>
        ''' Set the selected filter for a single value for Produce.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Produce.</remarks>
        Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description follows the operator directly. SetProduceId(6, "Apples")
            ' gives "Produce= Apples".
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, _
                String.Format("Produce{0} {1}", arithOperator, description), "ProduceId")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Produce.
        ''' </summary>
        ''' <value></value>
        ''' <returns>An integer value identifying the Produce.</returns>
        ''' <remarks></remarks>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                'Get the current filter value.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(value As Integer)
                ' The key "ProduceId" is shared with ProduceIds and SetProduceIds.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, _
                    String.Format("Produce {0} {1}", arithOperator, Convert.ToString(value)), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Gets the DataSource for a combo control.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A System.Data.DataTable.</returns>
        ''' <remarks>
        ''' Access this property to populate the DataSource of a combo control.
        ''' </remarks>
        Public ReadOnly Property Produce_DataSource() As System.Data.DataTable
            Get
                'Guard condition
                If mSysArgs Is Nothing Then Return Nothing

                'Get the data source.
                Return New Produce(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Set and Get the selection paramters for Produce.
        ''' </summary>
        ''' <value></value>
        ''' <returns>The collection of Produce values.</returns>
        ''' <remarks></remarks>
        Public Property ProduceIds As List(Of Object)
            Get
                'Get the current filter parameter.
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
                ' When no Produce filter is stored, an empty list comes back rather than Nothing.
                If filterParam Is Nothing Then
                    'Return a new list to keep Intellisense from crashing.
                    Return New List(Of Object)
                End If
                'Create a list of objects containing the selection values.
                Dim values As New List(Of Object)
                ' A single Integer stored through ProduceId comes back as a one-item list.
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    'Process the list arguments assuming they are individual values.
                    For Each item As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        ' Items are copied, so editing the result leaves the filter unchanged.
                        values.Add(item)
                    Next
                Else
                    'Single non-array value.
                    values.Add(filterParam.FieldValue)
                End If
                'Return the collection.
                Return values
            End Get
            Set(value As List(Of Object))
                ' Only the values and "=" are passed. SetProduceIds adds the description.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Sets the Produce filter with a list of values and codes.  
        ''' Supported arithmetic operators are "=" or "IN".
        ''' </summary>
        ''' <param name="values">Array of values to be set.</param>
        ''' <param name="codes">Corresponding list of codes for the paramaters.  Optional.</param>
        ''' <remarks></remarks>
        Public Sub SetProduceIds(ByVal [values] As List(Of Object), ByVal codes As List(Of Object))
            'Determine the filter description.
            Dim filterDescription As String
            ' Codes only shape the description; the values decide the filter.
            If codes IsNot Nothing Then
                ' An empty code list joins to an empty string.
                filterDescription = String.Join(", ", codes)
                If Len(filterDescription) > 0 Then
                    ' Reached only when some code text exists.
                    filterDescription = String.Format("Produce = ({0})", filterDescription)
                End If
            Else
                ' The filter is still set from the values with an empty description.
                filterDescription = String.Empty
            End If
            'Set the filter.
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, _
                "=", filterDescription, "ProduceId")
        End Sub

#End Region

#Region "Produce Code"

        ''' <summary>
        ''' Set the selected filter for a single value for Produce Code.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Produce Code.</remarks>
        Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The bracketed "[Produce Code]" is the key the getter reads.
            SetFilter(ViewTableName, "[Produce Code]", DbType.String, value, arithOperator, _
                String.Format("[ Produce  Code]{0} {1}", arithOperator, description), "ProduceCode")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Produce Code.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Produce Code.</returns>
        ''' <remarks></remarks>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "[Produce Code]", String.Empty)
            End Get
            Set(value As String)
                ' The key must stay "[Produce Code]" to match the getter and SetProduceCode.
                SetFilter(ViewTableName, "[Produce Code]", DbType.String, value, arithOperator, _
                    String.Format("[ Produce  Code] {0} {1}", arithOperator, Convert.ToString(value)), "ProduceCode")
            End Set
        End Property

#End Region

#Region "Produce Description"

        ''' <summary>
        ''' Set the selected filter for a single value for Produce Description.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Produce Description.</remarks>
        Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The bracketed "[Produce Description]" is the key the getter reads.
            SetFilter(ViewTableName, "[Produce Description]", DbType.String, value, arithOperator, _
                String.Format("[ Produce  Description]{0} {1}", arithOperator, description), "ProduceDescription")
        End Sub

        ''' <summary>
        ''' Set and Get the current filter value for Produce Description.
        ''' </summary>
        ''' <value></value>
        ''' <returns>A string containing the Produce Description.</returns>
        ''' <remarks></remarks>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                'Get the current filter value.
                Return GetFilterValue(Of String)(ViewTableName, "[Produce Description]", String.Empty)
            End Get
            Set(value As String)
                ' The key must stay "[Produce Description]" to match the getter and
                ' SetProduceDescription.
                SetFilter(ViewTableName, "[Produce Description]", DbType.String, value, arithOperator, _
                    String.Format("[ Produce  Description] {0} {1}", arithOperator, Convert.ToString(value)), "ProduceDescription")
            End Set
        End Property

#End Region

#Region "Variety"

        ''' <summary>
        ''' Set the selected filter for a single value for Variety.
        ''' </summary>
        ''' <value></value>
        ''' <remarks>This summary criteria filters for a single Variety.</remarks>
        Public Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, _
                String.Format("Variety{0} {1}", arithOperator, description), "VarietyId")
        End Sub

        ''' <summary>
        ''' Gets the current filter value for Variety.
        ''' </summary>
        ''' <value></value>
        ''' <returns>An integer value identifying the Variety.</returns>
        ''' <remarks></remarks>
        Public Overloads Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                'Get the current filter value.
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Read the stored ids back through VarietyIds.
                ' The operator is a property argument, so VarietyId(">=") = 12 filters with
                ' ">=" and is described as "Variety >= 12". VarietyId, VarietyIds and
                ' SetVarietyIds all write the VarietyId column, so they are alternative ways
                ' to set one filter.
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value,
                arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property

#End Region

#End Region

    End Class

End Class
