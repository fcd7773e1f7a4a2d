' Turns typed property and method calls into report filters on two views, through two criteria
' classes nested in ReportDataFactory that both inherit FilterArguments. Each filterable column
' follows the same pattern: a Set method that takes caller-written description text, an indexed
' property whose setter writes its own description, and, for ID columns, a combo data source, a
' list-valued Ids property and a SetXIds method that describes a multi-select by its codes. Every
' call passes the class's ViewTableName and a FieldNames constant, so a filter entry is keyed by
' view and column. Date columns also have dynamic-parameter accessors and from/to range
' properties, so one column can hold an equality value and two bounds. Getters pass a fallback
' value to GetFilterValue, and data sources return Nothing until mSysArgs is set.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory : Implements IReportDataFactory

#Region "Packing Downtime Criteria Arguments"

    Partial Public Class PackingDowntimeCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Passed as the first argument of every filter call in this class, so all the downtime
        ''' filters are scoped to this one view name and must match it exactly.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PackrunDowntimePivot"

        ''' <summary>
        ''' Uses the caller's description instead of formatting the value, and puts no space before
        ''' the operator: for example, operator "&gt;=" with description "this week" gives "Start
        ''' Date Time&gt;= this week". The entry is stored under the plain column name, the same one
        ''' the StartDateTime property uses.
        ''' </summary>
        Public Sub SetStartDateTime(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator, "Start Date Time" & arithOperator & " " & description, FieldNames.StartDateTime)
        End Sub

        ''' <summary>
        ''' The arithOperator index only affects the setter. The getter reads whatever value is
        ''' stored under the column name, whatever operator it was saved with, and falls back to
        ''' Date.MinValue when there is none.
        ''' </summary>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.StartDateTime, Date.MinValue)
            End Get
            Set(value As DateTime)
                ' Convert.ToString writes the full date and time into the description, unlike the
                ' range setters below, which show only the short date.
                SetFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator, "Start Date Time " & arithOperator & " " & Convert.ToString(value), FieldNames.StartDateTime)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether the start column holds a dynamic parameter rather than a fixed date, so
        ''' callers can tell which of the two accessors below is meaningful.
        ''' </summary>
        Public Function HasDynamicStartDateTime() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.StartDateTime)
        End Function

        Public Property StartDateTimeDynamicParameterTypeID As String
            Get
                Dim dynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.StartDateTime)
                ' With no dynamic parameter stored, the getter returns String.Empty instead of
                ' Nothing, so callers can test the result with a simple emptiness check.
                Return If(dynamicFilterParameter Is Nothing, String.Empty, dynamicFilterParameter.DynamicParameterTypeID)
            End Get
            Set(value As String)
                ' Records only the dynamic parameter type ID against the column. No fixed value or
                ' description is passed from here.
                SetDynamicFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, FieldNames.StartDateTime)
            End Set
        End Property

        Public Sub SetStartDateTimeDateRange(fromDate As Date, toDate As Date)
            ' Sets both bounds in one SetDateRange call. The descriptions use ToShortDateString,
            ' so a bound that carries a time of day shows only its date part in the text while the
            ' stored value keeps the time.
            SetDateRange(ViewTableName, FieldNames.StartDateTime, fromDate, toDate, "Start Date Time >= " & fromDate.ToShortDateString, "Start Date Time <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Reads the lower bound stored under the name built by GetFromParameterName, which is
        ''' separate from the plain column-name entry used by StartDateTime.
        ''' </summary>
        Public Property FromStartDateTime() As DateTime
            Get
                ' The fallback here is Constants.EmptyDateValue, not the Date.MinValue used by
                ' StartDateTime, so "no bound set" must be tested against this constant.
                Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.StartDateTime, GetFromParameterName(FieldNames.StartDateTime), Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' The operator is fixed at ">=" whatever the caller intends. The entry goes under
                ' the from-parameter name, so it pairs with ToStartDateTime to form a range.
                SetFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, ">=", "Start Date Time >= " & value.ToShortDateString, GetFromParameterName(FieldNames.StartDateTime))
            End Set
        End Property

        Public Property ToStartDateTime() As DateTime
            Get
                ' Reads the upper bound stored under the to-parameter name, with the same
                ' Constants.EmptyDateValue fallback as the lower bound.
                Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.StartDateTime, GetToParameterName(FieldNames.StartDateTime), Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' The operator is fixed at "<="; together with FromStartDateTime this gives an
                ' inclusive range on the start column.
                SetFilter(ViewTableName, FieldNames.StartDateTime, DbType.DateTime, value, "<=", "Start Date Time <= " & value.ToShortDateString, GetToParameterName(FieldNames.StartDateTime))
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetStartDateTime, but for the end column: the caller's description is used
        ''' and no space is added before the operator.
        ''' </summary>
        Public Sub SetEndDateTime(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator, "End Date Time" & arithOperator & " " & description, FieldNames.EndDateTime)
        End Sub

        ''' <summary>
        ''' Like StartDateTime, the getter ignores arithOperator and returns Date.MinValue when no
        ''' value is stored under the end column name.
        ''' </summary>
        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.EndDateTime, Date.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator, "End Date Time " & arithOperator & " " & Convert.ToString(value), FieldNames.EndDateTime)
            End Set
        End Property

        ''' <summary>
        ''' True when the end column holds a dynamic parameter instead of a fixed date.
        ''' </summary>
        Public Function HasDynamicEndDateTime() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.EndDateTime)
        End Function

        Public Property EndDateTimeDynamicParameterTypeID As String
            Get
                Dim dynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.EndDateTime)
                ' Returns String.Empty rather than Nothing when the end column has no dynamic
                ' parameter.
                Return If(dynamicFilterParameter Is Nothing, String.Empty, dynamicFilterParameter.DynamicParameterTypeID)
            End Get
            Set(value As String)
                SetDynamicFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, FieldNames.EndDateTime)
            End Set
        End Property

        Public Sub SetEndDateTimeDateRange(fromDate As Date, toDate As Date)
            ' Sets both end-date bounds at once; the description text shows dates without their
            ' time part.
            SetDateRange(ViewTableName, FieldNames.EndDateTime, fromDate, toDate, "End Date Time >= " & fromDate.ToShortDateString, "End Date Time <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromEndDateTime() As DateTime
            Get
                ' The lower end-date bound falls back to Constants.EmptyDateValue, and is read
                ' from the from-parameter name rather than the column name.
                Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.EndDateTime, GetFromParameterName(FieldNames.EndDateTime), Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' Always saved with ">=" under the from-parameter name, so it does not overwrite
                ' an EndDateTime equality filter.
                SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, ">=", "End Date Time >= " & value.ToShortDateString, GetFromParameterName(FieldNames.EndDateTime))
            End Set
        End Property

        Public Property ToEndDateTime() As DateTime
            Get
                ' The upper end-date bound is read from the to-parameter name with the same
                ' empty-date fallback.
                Return GetFilterValue(Of DateTime)(ViewTableName, FieldNames.EndDateTime, GetToParameterName(FieldNames.EndDateTime), Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' Always saved with "<=", which makes the range with FromEndDateTime inclusive at
                ' both ends.
                SetFilter(ViewTableName, FieldNames.EndDateTime, DbType.DateTime, value, "<=", "End Date Time <= " & value.ToShortDateString, GetToParameterName(FieldNames.EndDateTime))
            End Set
        End Property

        ''' <summary>
        ''' Duration is filtered as Int32 with the caller's description text.
        ''' </summary>
        Public Sub SetDuration(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Duration, DbType.Int32, value, arithOperator, "Duration" & arithOperator & " " & description, FieldNames.Duration)
        End Sub

        Public Property Duration(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no filter is stored, so reading the property cannot tell a filter
                ' of Duration = 0 from no filter at all.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.Duration, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.Duration, DbType.Int32, value, arithOperator, "Duration " & arithOperator & " " & Convert.ToString(value), FieldNames.Duration)
            End Set
        End Property

        Public Sub SetComments(value As String, description As String, Optional arithOperator As String = "=")
            ' Comments are filtered as DbType.AnsiString, a non-Unicode string parameter, with the
            ' caller's description text.
            SetFilter(ViewTableName, FieldNames.Comments, DbType.AnsiString, value, arithOperator, "Comments" & arithOperator & " " & description, FieldNames.Comments)
        End Sub

        Public Property Comments(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no comments filter is stored. The operator index is again
                ' ignored on read.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Comments, "")
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.Comments, DbType.AnsiString, value, arithOperator, "Comments " & arithOperator & " " & Convert.ToString(value), FieldNames.Comments)
            End Set
        End Property

        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' A single-supplier filter stored under the SupplierId column name, which is the same
            ' entry that SupplierIds and SetSupplierIds read and replace.
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, FieldNames.SupplierId)
        End Sub

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset. If a list was stored through SupplierIds, this typed read
                ' goes to GetFilterValue(Of Integer) with a list value, so use SupplierIds when a
                ' multi-select is possible.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SupplierId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierId)
            End Set
        End Property

        Public ReadOnly Property Supplier_DataSource As DataTable
            Get
                ' Creates a new Supplier and fetches its combo list on every access. It returns
                ' Nothing until mSysArgs is available, so bind only after the arguments have
                ' system context.
                Return If(mSysArgs Is Nothing, Nothing, (New Supplier(mSysArgs)).FetchListForComboControl)
            End Get
        End Property

        Public Property SupplierIds As List(Of Object)
            Get
                ' Builds a fresh list on each call, so changing the returned list does not change
                ' the stored filter until it is assigned back through the setter.
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierId)
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim results As New List(Of Object)
                ' A list value is copied item by item; any other value is wrapped, so after
                ' SupplierId = 7 this returns a one-element list holding 7. With no entry at all,
                ' the result is an empty list.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        results.Add(item)
                    Next
                Else
                    results.Add(filterParameter.FieldValue)
                End If
                Return results
            End Get
            Set(value As List(Of Object))
                ' Uses the shorter SetFilter overload, so no description or parameter name is
                ' passed from here. SetSupplierIds is the variant that supplies description text.
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes only build the description. Values and codes are not checked against each
        ''' other for length or order.
        ''' </summary>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String
            If codes IsNot Nothing Then
                ' String.Join on an empty codes list gives "", which fails the length check and
                ' leaves the description empty. For codes A and B the description becomes
                ' "Supplier = (A, B)".
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    s = "Supplier = (" & s & ")"
                End If
            Else
                ' A Nothing codes list also gives an empty description, while the values are still
                ' stored.
                s = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, values, "=", s, FieldNames.SupplierId)
        End Sub

        Public Sub SetPlantingId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Planting follows the supplier pattern: an Int32 filter stored under the PlantingId
            ' column name, with the caller's description text.
            SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, FieldNames.PlantingId)
        End Sub

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset, and ignores the operator index on read.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PlantingId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & Convert.ToString(value), FieldNames.PlantingId)
            End Set
        End Property

        Public ReadOnly Property Planting_DataSource As DataTable
            Get
                ' Fetches a fresh planting combo list on each access, or returns Nothing while
                ' mSysArgs is Nothing.
                Return If(mSysArgs Is Nothing, Nothing, (New Planting(mSysArgs)).FetchListForComboControl)
            End Get
        End Property

        Public Property PlantingIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.PlantingId)
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim results As New List(Of Object)
                ' Copies a stored list item by item, or wraps a single PlantingId value into a
                ' one-element list.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        results.Add(item)
                    Next
                Else
                    results.Add(filterParameter.FieldValue)
                End If
                Return results
            End Get
            Set(value As List(Of Object))
                ' The list is stored without a description through the short SetFilter overload.
                SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPlantingIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String
            If codes IsNot Nothing Then
                ' An empty codes list joins to "" and leaves the description empty; codes X and Y
                ' give "Planting = (X, Y)".
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    s = "Planting = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, values, "=", s, FieldNames.PlantingId)
        End Sub

        Public Sub SetSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The supplier-module filter follows the same scalar pattern, keyed by the
            ' SupplierModuleId column.
            SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, FieldNames.SupplierModuleId)
        End Sub

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SupplierModuleId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierModuleId)
            End Set
        End Property

        Public ReadOnly Property SupplierModule_DataSource As DataTable
            Get
                ' Returns Nothing without mSysArgs; otherwise it queries a new SupplierModule list
                ' each time.
                Return If(mSysArgs Is Nothing, Nothing, (New SupplierModule(mSysArgs)).FetchListForComboControl)
            End Get
        End Property

        Public Property SupplierModuleIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierModuleId)
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim results As New List(Of Object)
                ' A scalar SupplierModuleId is returned as a one-element list, and a stored list
                ' is copied into a new one.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        results.Add(item)
                    Next
                Else
                    results.Add(filterParameter.FieldValue)
                End If
                Return results
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    ' Only non-empty joined codes get the "Supplier Module = (...)" wrapper.
                    s = "Supplier Module = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, values, "=", s, FieldNames.SupplierModuleId)
        End Sub

        Public Sub SetFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The facility filter uses the same Int32 scalar pattern under the FacilityId column
            ' name.
            SetFilter(ViewTableName, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, FieldNames.FacilityId)
        End Sub

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.FacilityId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), FieldNames.FacilityId)
            End Set
        End Property

        Public ReadOnly Property Facility_DataSource As DataTable
            Get
                ' The combo list comes from a new Facility object per access, or Nothing without
                ' mSysArgs.
                Return If(mSysArgs Is Nothing, Nothing, (New Facility(mSysArgs)).FetchListForComboControl)
            End Get
        End Property

        Public Property FacilityIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.FacilityId)
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim results As New List(Of Object)
                ' Normalises the stored value: a list is copied and a single facility ID is
                ' wrapped.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        results.Add(item)
                    Next
                Else
                    results.Add(filterParameter.FieldValue)
                End If
                Return results
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.FacilityId, DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    ' For codes F1 and F2 the description becomes "Facility = (F1, F2)"; with
                    ' empty or Nothing codes it stays empty.
                    s = "Facility = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.FacilityId, DbType.Int32, values, "=", s, FieldNames.FacilityId)
        End Sub

        Public Sub SetPackrunId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The packrun filter uses the same Int32 scalar pattern under the PackrunId column
            ' name.
            SetFilter(ViewTableName, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, FieldNames.PackrunId)
        End Sub

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PackrunId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), FieldNames.PackrunId)
            End Set
        End Property

        Public ReadOnly Property Packrun_DataSource As DataTable
            Get
                ' Fetches a packrun combo list on every access; Nothing when mSysArgs is unset.
                Return If(mSysArgs Is Nothing, Nothing, (New Packrun(mSysArgs)).FetchListForComboControl)
            End Get
        End Property

        Public Property PackrunIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.PackrunId)
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim results As New List(Of Object)
                ' Same normalisation as the other Ids getters: a list is copied, a scalar is
                ' wrapped, and no entry gives an empty list.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        results.Add(item)
                    Next
                Else
                    results.Add(filterParameter.FieldValue)
                End If
                Return results
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.PackrunId, DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    ' The "Packrun = (...)" wrapper is applied only when the joined codes are
                    ' non-empty.
                    s = "Packrun = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PackrunId, DbType.Int32, values, "=", s, FieldNames.PackrunId)
        End Sub

        ''' <summary>
        ''' Column names of the downtime view. The ID, date, Duration and Comments entries key the
        ''' filters above, and each also serves as the parameter name for a plain equality filter.
        ''' </summary>
        Public Class FieldNames
            Public Const PackrunCode As String = "PackrunCode"
            ''' <summary>
            ''' Kept in square brackets because the column name contains a space, so it is already
            ''' delimited when used as an identifier.
            ''' </summary>
            Public Const PackrunType As String = "[Packrun Type]"
            Public Const FacilityCode As String = "FacilityCode"
            Public Const FacilityDescription As String = "FacilityDescription"
            Public Const DowntimeReasonCode As String = "DowntimeReasonCode"
            Public Const DowntimeReasonDescription As String = "DowntimeReasonDescription"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
            Public Const PlantingCode As String = "PlantingCode"
            Public Const StartDateTime As String = "StartDateTime"
            Public Const EndDateTime As String = "EndDateTime"
            Public Const Duration As String = "Duration"
            Public Const Comments As String = "Comments"
            Public Const SupplierId As String = "SupplierId"
            Public Const PlantingId As String = "PlantingId"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const FacilityId As String = "FacilityId"
            Public Const PackrunId As String = "PackrunId"
        End Class
    End Class

#End Region

#Region "Credit Limit Report"

    <System.Reflection.DefaultMember("CustomerId")>
    Partial Public Class CreditLimitReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every credit-limit filter below is scoped to this view name.
        ''' </summary>
        Public Const ViewTableName As String = "vw_CreditLimitReport"

        ''' <summary>
        ''' Parameterless constructor that creates criteria with no filters.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Starts from an existing FilterArguments through LoadFromBaseArgs rather than from an
        ''' empty set, so generic arguments can be worked with through these typed members.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub

        Public Sub SetCustomerId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The caller-described single customer filter is stored under the CustomerID column
            ' name, which CustomerIds and SetCustomerIds also use.
            SetFilter(ViewTableName, FieldNames.CustomerID, DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, FieldNames.CustomerID)
        End Sub

        ''' <summary>
        ''' Ties the property to this view and column, and carries display metadata: the DisplayName
        ''' and UIHint attributes from System.ComponentModel name the field "Customer" and point to
        ''' a multi-select customer editor.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.CustomerID)>
        <System.ComponentModel.DisplayName("Customer")>
        <System.ComponentModel.DataAnnotations.UIHint("MultiSelectCustomers")>
        <RadListFilterAttribute(True, 0)>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no customer filter is stored; the operator index plays no part in
                ' the read.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.CustomerID, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.CustomerID, DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerID)
            End Set
        End Property

        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                ' Builds a new Customer and fetches its combo list on each access; Nothing until
                ' mSysArgs is set.
                Return If(mSysArgs Is Nothing, Nothing, (New Customer(mSysArgs)).FetchListForComboControl())
            End Get
        End Property

        Public Property CustomerIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.CustomerID)
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim results As New List(Of Object)
                ' A stored list is copied into a new list, and a single customer ID is wrapped, so
                ' the result is always a list the caller owns.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        results.Add(item)
                    Next
                Else
                    results.Add(filterParameter.FieldValue)
                End If
                Return results
            End Get
            Set(value As List(Of Object))
                ' The short SetFilter overload is used, so no description text accompanies the
                ' list.
                SetFilter(ViewTableName, FieldNames.CustomerID, DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String
            If codes IsNot Nothing Then
                ' Codes only affect the description: an empty list leaves it "", and codes C1 and
                ' C2 give "Customer = (C1, C2)".
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    s = "Customer = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.CustomerID, DbType.Int32, values, "=", s, FieldNames.CustomerID)
        End Sub

        Public Sub SetCustomerCode(value As String, description As String, Optional arithOperator As String = "=")
            ' The customer code is filtered as an AnsiString value using the caller's description.
            SetFilter(ViewTableName, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator, "Customer Code" & arithOperator & " " & description, FieldNames.CustomerCode)
        End Sub

        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.CustomerCode, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerCode)
            End Set
        End Property

        Public Sub SetCustomerDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the customer description column, again as AnsiString with caller-written
            ' text.
            SetFilter(ViewTableName, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator, "Customer Description" & arithOperator & " " & description, FieldNames.CustomerDescription)
        End Sub

        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when unset, regardless of the operator index.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.CustomerDescription, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerDescription)
            End Set
        End Property

        Public Sub SetCustomerGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The customer group filter is an Int32 value under the CustomerGroupID column name.
            SetFilter(ViewTableName, FieldNames.CustomerGroupID, DbType.Int32, value, arithOperator, "Customer Group" & arithOperator & " " & description, FieldNames.CustomerGroupID)
        End Sub

        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no group filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.CustomerGroupID, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.CustomerGroupID, DbType.Int32, value, arithOperator, "Customer Group " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerGroupID)
            End Set
        End Property

        Public ReadOnly Property CustomerGroup_DataSource As DataTable
            Get
                ' Fetches a new customer group combo list per access, or returns Nothing while
                ' mSysArgs is Nothing.
                Return If(mSysArgs Is Nothing, Nothing, (New CustomerGroup(mSysArgs)).FetchListForComboControl)
            End Get
        End Property

    End Class

#End Region

End Class
