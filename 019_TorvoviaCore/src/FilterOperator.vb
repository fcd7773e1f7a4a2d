' Maps one row of the [Core].[FilterOperator] table to a business object held in a single DataRow,
' mDataRow. It also supplies the typed filter arguments, field-name lists, SQL text and fetch
' routines that the base class uses to open, list, save, delete and reactivate such rows. Most
' data operations first check mSysArgs.ClientType: WinForms and Web clients hand the call to
' mSysArgs.DalvaVanProvider, while other client types build and run SQL here through mDb inside
' mDbTransaction. Saves keep OldId, which names the row an UPDATE targets, in step with the
' ConcurTimeStamp value, which must match the stored row and is read back after each write.
' Deletion and reactivation also reach into StatisticFilter rows that refer to a filter operator
' by its id.
Option Explicit On
Option Strict On
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
<DataContract()> _
Partial Public Class FilterOperator
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Name of the identity column. It is used as the DataRow column name, as the first entry of
    ''' FieldNames.ToArray and as the key for ID reads and writes, so it must match the database
    ''' column exactly.
    ''' </summary>
    Public Const FIELD_NAME_ID As String = "FilterOperatorId"
    ''' <summary>
    ''' Name of the row-version column. It is non-empty, so the concurrency checks in SaveRecord and
    ''' IsTimeStampCurrent always run for this table.
    ''' </summary>
    Public Const FIELD_NAME_CONCUR_TS As String = "ConcurTimeStamp"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon and then used in user-facing delete messages such
    ''' as "Unable to delete Filter Operator".
    ''' </summary>
    Public Const ClassNameToText As String = "Filter Operator"
    ''' <summary>
    ''' Bracketed schema-qualified table name. It is used both in SQL text and as the table key
    ''' passed to every SetFilter and GetFilterValue call in FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[FilterOperator]"
    ''' <summary>
    ''' Column shown to users and used as the uniqueness key. FindMember, DisplayMember, the
    ''' duplicate-name check and FetchListTestUnique all read it from here.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FilterOperatorName"
    ''' <summary>
    ''' Column aliases with spaces, such as [Field Data Type], are the headers that ListAsDataTable
    ''' returns on the non-provider path. DeletedDate, CreatedDateTime and ConcurTimeStamp are not
    ''' selected.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FilterOperatorId, FieldDataType AS [Field Data Type], FilterOperatorName AS [Filter Operator Name], SQL AS [SQL], ValueRequired AS [Value Required], ValueDataType AS [Value Data Type] FROM [Core].[FilterOperator]"
    ''' <summary>
    ''' The leading space lets this be appended directly after a WHERE clause built from the filter
    ''' arguments.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FilterOperatorName"
#End Region

    ''' <summary>
    ''' Lets base-class code ask for a filter-argument object that knows this table's columns
    ''' without naming the nested type itself.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments
#Region " Public Properties "
        ''' <summary>
        ''' Each property in this class takes an optional comparison operator, so .Id("&lt;&gt;") =
        ''' 5 stores the value 5 together with "&lt;&gt;". The getter ignores the operator and
        ''' returns the stored value, or 0 when no value has been set.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FilterOperatorId", 0)
            End Get
            Set(value As Integer)
                ' The DbType passed here decides the parameter type of the generated filter. It
                ' must agree with the column type declared in mDataTableInit.
                SetFilter(TABLE_NAME, "FilterOperatorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the short type code column. An unset value reads back as an empty string.
        ''' </summary>
        Public Property FieldDataType(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FieldDataType", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FieldDataType", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Used by OpenRecordByFilterOperatorName, RecordExistsForFilterOperatorName and the
        ''' duplicate-name check, each time with "=".
        ''' </summary>
        Public Property FilterOperatorName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the stored SQL fragment text itself, not on any query.
        ''' </summary>
        Public Property SQL(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SQL", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SQL", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' An unset value reads back as Date.MinValue. The ByDeletedDate methods set this property
        ''' with "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on DeletedDate in one call through SetDateRange, instead of two
        ''' separate operator assignments.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the creation timestamp. An unset value reads back as Date.MinValue.
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form of the CreatedDateTime filter. Both bounds go to SetDateRange together.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent uses this together with Id to ask whether the stored row still
        ''' carries the version held in memory. An unset value reads back as Nothing.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filter. An unset value reads back as False, which cannot be told apart from an
        ''' explicit False filter through the getter.
        ''' </summary>
        Public Property ValueRequired(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ValueRequired", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ValueRequired", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the value type code. An unset value reads back as an empty string.
        ''' </summary>
        Public Property ValueDataType(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ValueDataType", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ValueDataType", DbType.String, value, arithOperator)
            End Set
        End Property

#End Region
        ''' <summary>
        ''' Each new instance carries the default DeletedDate parameter added by
        ''' AddDefaultDeletedDateParameter. Callers that call ClearFilterParameters straight after
        ''' construction start from an empty set, while callers that do not keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


    End Class   ' FilterArguments

    Partial Public Class FieldNames
        ''' <summary>
        ''' Bracketed because SQL is also the name of a property on the outer class. The value is
        ''' the plain column name.
        ''' </summary>
        Public Const [SQL] As String = "SQL"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const FieldDataType As String = "FieldDataType"
        Public Const FilterOperatorName As String = "FilterOperatorName"
        Public Const ValueDataType As String = "ValueDataType"
        Public Const ValueRequired As String = "ValueRequired"

        ''' <summary>
        ''' Fixed column order starting with the id. InitDataRow and GetFieldNames both use this
        ''' list, so a new column must be added here as well as in mDataTableInit,
        ''' GetOpenRecordSelect and the save SQL.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FIELD_NAME_ID, FieldDataType, FilterOperatorName, [SQL], DeletedDate, CreatedDateTime, ConcurTimeStamp, ValueRequired, ValueDataType}
        End Function
    End Class


#Region " GetPropertysFieldName "
    ''' <summary>
    ''' Returns the name of the corresponding database field name given the Member.Name of a property
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Matching is by exact member name against this list. Any other member, for example
        ' StatisticFilters, throws NotSupportedException, which blocks its use in filter
        ' expressions.
        Select Case m.Name
            Case "ID" : Return FIELD_NAME_ID
            Case "FieldDataType" : Return "FieldDataType"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "SQL" : Return "SQL"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "ValueRequired" : Return "ValueRequired"
            Case "ValueDataType" : Return "ValueDataType"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "IBusinessClass Implementation"

    ''' <summary>
    ''' Returns False, which turns off the generic UI for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so a FilterOperator shows as its name when bound to lists or
    ''' written to strings.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is just FilterOperatorName, for example "Between".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(FilterOperatorName)
            Return sb.ToString
        End Get
    End Property


    ''' <summary>
    ''' Searches find records by the name column rather than by id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' Both the key and the value member are the identity column. Combo controls therefore bind to
    ''' the integer id and show the name.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FilterOperatorId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FilterOperatorId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as the boxed Integer 0, which callers such as OpenRecord and DeleteRecord
    ''' treat as "no record". Setting Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FIELD_NAME_ID)) Then
                Return 0
            Else
                Return mDataRow(FIELD_NAME_ID)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FIELD_NAME_ID) = DBNull.Value
            Else
                mDataRow(FIELD_NAME_ID) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes declare a 10-character limit and a required value for UI and annotation
    ''' validation. ValidateRecord itself only checks for an empty value.
    ''' </summary>
    <DisplayName("Field Data Type")> _
    <RadPropertyKey("[Core].[FilterOperator]", "FieldDataType")> _
    <StringLength(10)> _
    <Required(ErrorMessage:="Field Data Type is required")> _
    Public Property FieldDataType() As String
        Get
            ' The column defaults to an empty string, so a row created from mDataTable holds ""
            ' rather than DBNull. CStr would throw on a DBNull value.
            Return CStr(mDataRow("FieldDataType"))
        End Get
        Set(value As String)
            ' VB's Trim turns Nothing into an empty string and strips both ends, so " ABC " is
            ' stored as "ABC". ValidateRecord then rejects an all-blank entry as empty.
            mDataRow("FieldDataType") = Trim(value)
        End Set
    End Property

    <DisplayName("Name")> _
    <RadPropertyKey("[Core].[FilterOperator]", "FilterOperatorName")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Name is required")> _
    Public Property FilterOperatorName() As String
        Get
            ' Returns the display and uniqueness column. It is the value checked for duplicates in
            ' ValidateRecordUsingDatabase.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            ' Trimming before storage means " Equals" and "Equals" compare as the same name in the
            ' duplicate check.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("SQL")> _
    <RadPropertyKey("[Core].[FilterOperator]", "SQL")> _
    <StringLength(100)> _
    <Required(ErrorMessage:="SQL is required")> _
    Public Property SQL() As String
        Get
            ' Holds an SQL fragment of up to 100 characters, stored as text. This class never runs
            ' it.
            Return CStr(mDataRow("SQL"))
        End Get
        Set(value As String)
            ' Trimmed like the other text columns, so surrounding spaces are dropped before the
            ' value is saved.
            mDataRow("SQL") = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[Core].[FilterOperator]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' The column defaults to Constants.EmptyDateValue, so a new row never reaches CDate
            ' holding DBNull.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            ' Date.MinValue is treated as "not deleted" and swapped for the table's empty-date
            ' marker before it is stored.
            If value = Date.MinValue Then
                ' This situation can occur when importing data from a ocntrol into a FilterOpertor object
                ' Users SHOULD be entering the correct date once imported.
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is derived here from the date. Any date other than EmptyDateValue,
            ' for example one set to today, marks the object deleted, and setting EmptyDateValue
            ' clears the flag again, as ReActivateRecord relies on.
            Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew fills it for new rows, and it is not part of the INSERT or UPDATE
    ''' column lists.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[Core].[FilterOperator]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default value, so rows built without AddNew or loaded with a null
            ' value report Date.MinValue instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' The row version used for optimistic concurrency. It is hidden in the UI and sent back on
    ''' every update as an InputOutput parameter.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[Core].[FilterOperator]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                ' DBNull becomes Nothing, which is also what IsTimeStampCurrent passes as the
                ' filter value for a row that has not been saved.
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Rendered as a checkbox. The column defaults to False, so CBool does not meet DBNull on a
    ''' fresh row.
    ''' </summary>
    <DisplayName("Value Required")> _
    <RadPropertyKey("[Core].[FilterOperator]", "ValueRequired")> _
    <UIHint("CheckBox")> _
    Public Property ValueRequired() As Boolean
        Get
            Return CBool(mDataRow("ValueRequired"))
        End Get
        Set(value As Boolean)
            mDataRow("ValueRequired") = value
        End Set
    End Property

    ''' <summary>
    ''' Optional text column. It has a length limit but no Required attribute, and ValidateRecord
    ''' does not check it.
    ''' </summary>
    <DisplayName("Value Data Type")> _
    <RadPropertyKey("[Core].[FilterOperator]", "ValueDataType")> _
    <StringLength(10)> _
    Public Property ValueDataType() As String
        Get
            Return CStr(mDataRow("ValueDataType"))
        End Get
        Set(value As String)
            mDataRow("ValueDataType") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Runs a new StatisticFilter query on every read and passes the id and CreatedDateTime to
    ''' ListAsStatisticFiltersByFilterOperatorId. Callers should cache the list rather than reading
    ''' the property in a loop.
    ''' </summary>
    Public ReadOnly Property StatisticFilters() As List(Of StatisticFilter)
        Get
            Dim statFilter As New StatisticFilter(mSysArgs, mDbTransaction)
            Return statFilter.ListAsStatisticFiltersByFilterOperatorId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Resets the object to an unsaved state: the next SaveRecord builds an INSERT, and OldId 0
    ''' means no existing row is targeted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' Specify the presaved default values

        mDataRow("CreatedDateTime") = System.DateTime.Now
        ' Marks the new record as live. The DeletedDate setter is bypassed here, so
        ' RecordIsDeleted is set explicitly above.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field value already in mDataRow but clears the id and marks the object new, so
    ''' the next save inserts a copy. The old ConcurTimeStamp left in the row is ignored on insert
    ''' because that parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FIELD_NAME_ID) = 0
    End Sub

    ''' <summary>
    ''' Passes straight through to the base implementation with the caller's filter arguments.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull means no id, so the answer is False without a query. Any other value is converted to
    ''' Integer and looked up with an exact id filter.
    ''' </summary>
    Public Overrides Function RecordExists(Value As Object) As Boolean
        If IsDBNull(Value) Then
            Return False
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = CType(Value, Integer)
            End With
            Return RecordExists(args)
        End If
    End Function

    ''' <summary>
    ''' Builds a blank row from a separate FilterOperator's table so that it has this class's column
    ''' schema and defaults. It hands that row, the caller's row and the field list to the base for
    ''' initialisation.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim datRow As System.Data.DataRow
        Dim obj As New FilterOperator(mSysArgs, mDbTransaction)
        datRow = obj.mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, datRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Delegates to the generic base lookup with the id typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same ordered list as FieldNames.ToArray, with FilterOperatorId first.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt means Nothing and 0 both give the NoId result without a query, while a non-numeric
    ''' string throws InvalidCastException before reaching it.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoId, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(args)
        End If
    End Function

    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Exact match on the stored, trimmed name. Callers should pass a trimmed value, because "
    ''' Equals" will not find "Equals".
    ''' </summary>
    Public Function OpenRecordByFilterOperatorName(filterOperatorName As String) As Torvovia.Interfaces.IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .FilterOperatorName("=") = filterOperatorName
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Same exact name filter as OpenRecordByFilterOperatorName, but it only asks whether such a
    ''' row exists.
    ''' </summary>
    Public Function RecordExistsForFilterOperatorName(filterOperatorName As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .FilterOperatorName("=") = filterOperatorName
        End With
        Return RecordExists(args)
    End Function

#End Region

#Region " SaveRecord "
    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' The action is chosen before saving because mbIsNew is cleared once a save succeeds.
    ''' Broadcast and audit must report Created or Updated according to the state at entry.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim result As Torvovia.Interfaces.IMethodResult = New MethodResult
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.RecordCreated
        Else
            action = IObjectEvents.zalbeRexAction.RecordUpdated
        End If


        ' WinForms and Web clients hand the whole save to DalvaVanProvider. The local validation,
        ' concurrency and audit steps below run only for other client types.
        Select Case mSysArgs.ClientType
            ' On this path the provider's result decides success. A False return becomes
            ' FailedDataValidation, with the provider's message in ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                ' Client Server and Web Torvovia Core application use the same business objects to save record
                Dim rslt As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rslt.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    rslt.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    rslt.Result = IMethodResult.MethodResultStatus.FailedDataValidation
                End If
                Return rslt

            ' The order below matters: validation, change check, SQL execution, id and timestamp
            ' read-back, audit, AcceptChanges, broadcast, then the OldId and mbIsNew update.
            Case Else       ' For non client-server versions of Torvovia Core - internal use only
                ' Cleared at the start so that only a zero-row update in this call leaves it set.
                ReOpenRequired = False

                ' Validate the record
                Dim vres As List(Of IValidateRecordResult) = Me.ValidateRecord()
                ' Adds the duplicate-name and stale-timestamp errors to the field errors, so a
                ' single MethodResult reports every problem together.
                ValidateRecordUsingDatabase(vres)
                ' Any error stops the save before SQL runs. A clean record with no pending changes
                ' returns Pass without touching the database.
                If vres.Count > 0 Then
                    Return New MethodResult(vres)
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                End If

                ' Any exception from building or running the command becomes an "Error Saving
                ' Filter Operator" result instead of propagating.
                Try
                    ' Create the command object
                    Dim MyDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' An UPDATE only matches when both the id and ConcurTimeStamp equal the stored
                    ' row. If another save has changed the row version since this object loaded
                    ' it, no row is updated.
                    Dim rowsAffected As Int32 = ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
                    ' Zero rows affected means a lost concurrency race or a missing row.
                    ' ReOpenRequired tells the caller to reload before trying again.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordUpdated)
                    End If

                    ' After an insert the new identity comes back in the ReturnId output parameter
                    ' and becomes the row's id.
                    If mbIsNew Then
                        mDataRow(FIELD_NAME_ID) = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
                    End If
                    ' The fresh row version is copied back after both inserts and updates, so the
                    ' next update's WHERE clause matches the stored row.
                    If FIELD_NAME_CONCUR_TS.Length > 0 Then
                        mDataRow(FIELD_NAME_CONCUR_TS) = mDb.GetParameterValue(MyDbCommand, FIELD_NAME_CONCUR_TS)
                    End If
                    SaveRecordAudit(action)

                    ' Accepting changes only after the id and timestamp are written back makes
                    ' those values part of the unchanged row state.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, ID)
                    ' OldId now equals the saved id, so a later update targets this row, for
                    ' example 0 to 42 after the first insert.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Catch ex As Exception
                    result = New MethodResult("Error Saving Filter Operator", ex)
                End Try
                Return result

        End Select

    End Function


#End Region

    ''' <summary>
    ''' Checked-list saving always throws SystemException for this type.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName())
    End Function

    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' bIsInsert only controls the timestamp parameter direction; the insert or update choice comes
    ''' from mbIsNew. SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim MyDbCommand As System.Data.Common.DbCommand = Nothing
        Dim sqlString As New StringBuilder

        ' Add an insert statement
        If mbIsNew Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If

        ' Add the parameters which are common to insert and update statements
        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
        Return MyDbCommand

    End Function

    ''' <summary>
    ''' CreatedDateTime and the id are not in the column list. The row value set by AddNew is not
    ''' written, and the identity is produced by the database.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As System.Data.Common.DbCommand

        Dim sqlString As New StringBuilder
        sqlString.Append("INSERT INTO [Core].[FilterOperator](")
        sqlString.Append("FieldDataType")
        sqlString.Append(", FilterOperatorName")
        sqlString.Append(", SQL")
        sqlString.Append(", DeletedDate")
        sqlString.Append(", ValueRequired")
        sqlString.Append(", ValueDataType")

        sqlString.Append(") VALUES(")
        sqlString.Append(" @FieldDataType")
        sqlString.Append(", @FilterOperatorName")
        sqlString.Append(", @SQL")
        sqlString.Append(", @DeletedDate")
        sqlString.Append(", @ValueRequired")
        sqlString.Append(", @ValueDataType")
        ' SCOPE_IDENTITY returns the identity from this insert's scope, so the same batch reads
        ' back the new id and the row version the database assigned.
        sqlString.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[FilterOperator] WHERE FilterOperatorId= SCOPE_IDENTITY()")

        Dim MyDbCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sqlString.ToString())
        sqlString = Nothing
        Return MyDbCommand

    End Function

    ''' <summary>
    ''' SET clause comes from SaveRecordUpdateSQLGet. Its @ names must match the parameters added in
    ''' SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As System.Data.Common.DbCommand

        Dim sqlString As New StringBuilder
        sqlString.Append("UPDATE [Core].[FilterOperator] SET ")
        sqlString.Append(SaveRecordUpdateSQLGet)
        ' Optimistic concurrency: @ConcurTimeStamp carries the version loaded with this object, so
        ' a row changed elsewhere does not match and the update affects zero rows.
        sqlString.Append(" WHERE FilterOperatorId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Re-reads the current row version into the InputOutput parameter so SaveRecord can store
        ' it.
        sqlString.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[FilterOperator] WHERE FilterOperatorId=@WhereId")

        Dim MyDbCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sqlString.ToString())
        ' Uses OldId rather than ID, so the update targets the row this object was loaded from
        ' even if ID was changed in memory.
        MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, OldId)
        sqlString = Nothing

        Return MyDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

        MyDb.AddInParameter(MyDbCommand, "FieldDataType", DbType.String, FieldDataType)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, FilterOperatorName)
        MyDb.AddInParameter(MyDbCommand, "SQL", DbType.String, [SQL])
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        MyDb.AddInParameter(MyDbCommand, "ValueRequired", DbType.Boolean, ValueRequired)
        MyDb.AddInParameter(MyDbCommand, "ValueDataType", DbType.String, ValueDataType)

        ' The cast requires the command to be a SqlCommand, so this only works with a SQL Server
        ' Database object. The parameter is added directly to set its SqlDbType and size.
        Dim p As System.Data.SqlClient.SqlParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no version yet, so the parameter is output-only. On update it carries
        ' the loaded version in and the new one out.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
        ' ReturnId is always output: the new identity on insert and @WhereId echoed back on
        ' update.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#Region "ValidateRecord"
    ''' <summary>
    ''' Called before saving a record to ensure all data is valid
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Reports all empty required fields at once, not just the first. Each error is keyed by
        ' its column name so it can be shown next to the field.
        Dim errors As New List(Of IValidateRecordResult)
        ' Catches an empty value, including whitespace-only input, because the setter trims it to
        ' "".
        If String.IsNullOrEmpty(FieldDataType) Then
            errors.Add(New ValidateRecordResult("FieldDataType", "Field Data Type must be specified."))
        End If
        ' Keyed by DISPLAY_FIELDNAME so the error attaches to the name column.
        If String.IsNullOrEmpty(FilterOperatorName) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If

        ' SQL is required here just as it is by its Required attribute.
        If String.IsNullOrEmpty(SQL) Then
            errors.Add(New ValidateRecordResult("SQL", "SQL must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Adds database-backed errors to the list it is given rather than returning a new one. It runs
    ''' after ValidateRecord in SaveRecord.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The filter set is cleared before the name and id conditions are applied, so the
            ' count depends only on those two conditions.
            .ClearFilterParameters()
            .FilterOperatorName("=") = FilterOperatorName
            ' Excludes this record's own row from the count. For example, record 7 named "Equals"
            ' is only rejected if some other id also has that name; a new record with id 0
            ' excludes nothing.
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' Checks the stored row version before any SQL write, so a stale object fails validation
        ' instead of reaching the zero-row update.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FIELD_NAME_CONCUR_TS, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Compares the stored row for OldId against the ConcurTimeStamp held in memory, using the
    ''' shared timestamp check in the base class.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FIELD_NAME_CONCUR_TS.Length = 0 Then
            ' Table does not have a concur time stamp field
            Return True
        End If

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            ' OldId, not ID, identifies the stored row, matching the @WhereId used by the update.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

#End Region


#Region " DeleteRecord"

    ''' <summary>
    ''' Both paths need a non-zero id. The non-provider path opens the record, checks for
    ''' dependants, deletes children and the row, then audits and broadcasts, returning at the first
    ''' non-Pass result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.RecordDeleted
        Dim dResult As Torvovia.Interfaces.IMethodResult
        ' The comparison is against a boxed Integer zero. A zero id stops here with NoId before
        ' any client-type branch runs.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoId, "Unable to delete " & ClassNameAsWords & " & record where FilterOperatorId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                ' Client Server and Web Torvovia Core application use the same business objects to delete record
                dResult = New MethodResult
                ' EnforceDelete and ignoreWarnings are passed through, and the provider fills
                ' dResult.ErrorMessage when it refuses.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, dResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, value)
                    dResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Pass
                Else
                    dResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedDataValidation
                End If
                Return dResult

            Case Else       ' For non client-server versions of Torvovia Core - internal use only
                Try
                    ' Loading the record first both checks that it exists and sets DeletedDate for
                    ' the already-deleted test that follows.
                    dResult = OpenRecord(value)
                    ' If a record has a delete date earlier then now and EnforceDelete = False
                    ' Then the record is just returned as 'Passed'.  
                    ' i.e. a deleted record does not delete again, yet does not fail either.
                    If dResult.Result = IMethodResult.MethodResultStatus.Pass AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                    End If
                    If Not dResult.Result = IMethodResult.MethodResultStatus.Pass Then
                        Return dResult
                    End If
                    ' Always runs with ignoreWarnings True, so only errors such as existing
                    ' StatisticFilter references block the delete on this path.
                    dResult = DeleteRecordOK(value, True)
                    If Not dResult.Result = IMethodResult.MethodResultStatus.Pass Then
                        Return dResult
                    End If
                    ' The current DeleteChildren returns Pass, so this step does not block the
                    ' delete.
                    dResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If Not dResult.Result = IMethodResult.MethodResultStatus.Pass Then
                        Return dResult
                    End If


                    ' Exact id filter, built after clearing the defaults, which the base
                    ' CreateDeleteDbCommand turns into the delete statement.
                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    Using MyDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)
                        Dim rowsAffected As Int32 = ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand)
                    End Using

                    ' Marks the in-memory object deleted after the command runs, so later calls on
                    ' this instance see the deleted state.
                    Me.RecordIsDeleted = True

                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(action, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

                Catch exDb As Exception
                    ' SQL Server error 547 is a constraint conflict. Any other exception type or
                    ' number falls through to the generic message below.
                    If TypeOf exDb Is SqlClient.SqlException Then
                        Dim sqlEx As SqlClient.SqlException = CType(exDb, SqlClient.SqlException)
                        If sqlEx.Number = 547 Then
                            ' Foreign key exception details are unreadable, send a cleaner message
                            Return New MethodResult(Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(exDb.Message), exDb)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Filter Operator' Record: " & exDb.Message, exDb)

                End Try

        End Select
    End Function

    ''' <summary>
    ''' The result starts as Fail, so any path that returns it without setting Pass reports failure.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            ' The provider fills the error and warning messages and decides Pass or Fail.
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.Web
                ' Client Server and Web Torvovia Core application use the same business objects for required operation
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

            Case Else       ' For non client-server versions of Torvovia Core - internal use only

                Dim rowCount As Integer = 0
                Dim name As String = Me.ClassNameAsWords

                Dim statisticFilters As New StatisticFilter(mSysArgs, mDbTransaction)

                ' Counts StatisticFilter rows for this id as of now. For example, 3 references
                ' give "Filter Operator is currently assigned to 3 ... record(s), cannot delete".
                rowCount = statisticFilters.RecordCountByFilterOperatorId(CInt(value), Date.Now)
                If rowCount > 0 Then
                    ' A record exists with this FilterOperatorId 
                    result.ErrorMessage &= name & " is currently assigned to " & rowCount & " " & statisticFilters.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If
                ' End of special code for not being able to delete record

                ' Check for a validation Warning
                If Len(result.ErrorMessage) > 0 Then
                    ' Any error text returns the result, which is still Fail, so references always
                    ' block the delete.
                    Return result
                Else
                    ' With no error text, ignoreWarnings True returns a fresh Pass without looking
                    ' at WarningMessage.
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                    Else
                        If Len(result.WarningMessage) > 0 Then
                            Return result
                        Else
                            result.Result = IMethodResult.MethodResultStatus.Pass
                            Return result
                        End If
                    End If
                End If
        End Select

    End Function


    ''' <summary>
    ''' Passes a new FilterOperator built from mSysArgs only, with no transaction, to the base
    ''' overload together with the ids.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New FilterOperator(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The arguments are not cleared, so the DeletedDate default added by the FilterArguments
    ''' constructor stays in the filter. Both flags are passed as False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim args As New FilterArguments()
        Return DeleteRecordsByFilterArguments(args, False, False)

    End Function

    ''' <summary>
    ''' No child tables are deleted here; every call returns Pass.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Filter Operator", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete the constructor's default filter parameters are cleared; otherwise they
    ''' are returned as built.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim args As New FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args

    End Function

    ''' <summary>
    ''' Works on a separate instance, so the current object's row and flags are left unchanged. Any
    ''' open or save failure is thrown as ApplicationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length <> 0 Then
            Dim obj As New FilterOperator(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = obj.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' The cutoff for child reactivation is one minute before the stored deletion time. For
            ' example, a DeletedDate of 10:30 passes 10:29.
            Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
            ' Going through the DeletedDate setter also clears RecordIsDeleted on that instance
            ' before it is saved.
            obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = obj.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' Children are handled only after the parent saves, so a failed parent save
            ' reactivates none of them.
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Each child found is reactivated through its own ReActivateRecord with its own id, so any
    ''' children those records have are handled in turn.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim statFilter As New StatisticFilter(mSysArgs, mDbTransaction)
        ' Get statFilter which may have been recently deleted,
        Dim statFilters As List(Of StatisticFilter)
        ' The cutoff from ReActivateRecord becomes the date argument of the StatisticFilter lookup
        ' for this filter operator id.
        statFilters = statFilter.ListAsStatisticFiltersByFilterOperatorId(CInt(value), originalDeletedDate)
        For Each statFilter In statFilters
            statFilter.ReActivateRecord(statFilter.ID)
        Next
    End Sub

#Region " Public Fetch routines "

#Region " DataReader routines "

    ''' <summary>
    ''' The arguments are not cleared. An explicit DeletedDate "=" EmptyDateValue filter is set, so
    ''' only live rows of the given field type are listed.
    ''' </summary>
    Public Function ListAsDataTableByFieldDataType(fieldDataType As String) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate("=") = Torvovia.Interfaces.Constants.EmptyDateValue
            .FieldDataType("=") = fieldDataType
        End With
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Returns records selected using the passed filter parameters to a System.Linq.IQueryable list
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Use this routine to select a list of  FilterOperator objects given a list of filter parameters.  This is the more efficient option if non dynamic hierarchies exist.</remarks>
    Public Function FilterOperators() As IQueryable(Of FilterOperator)
        ' Passes freshly built arguments, so the constructor's default DeletedDate parameter
        ' applies.
        Return FilterOperators(New FilterArguments)
    End Function
    ''' <summary>
    ''' Loads every matching row into its own FilterOperator and wraps the array in AsQueryable.
    ''' Later LINQ operators run in memory over the loaded objects, not in SQL.
    ''' </summary>
    Private Function FilterOperators(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of FilterOperator)

        Dim objList As New List(Of FilterOperator)
        Dim datTable As DataTable
        Dim obj As FilterOperator

        ' The column list matches mDataTableInit and GetOpenRecordSelect, so OpenRecordByDataRow
        ' receives every column it needs.
        Dim select_sql As String = "SELECT  FilterOperatorId, FieldDataType, FilterOperatorName, SQL, DeletedDate, CreatedDateTime, ConcurTimeStamp, ValueRequired, ValueDataType FROM [Core].[FilterOperator]"
        Dim orderBySQL As String = ""

        Using MyDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, select_sql, orderBySQL)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            obj = New FilterOperator(mSysArgs, mDbTransaction)
            ' Each object shares this instance's mSysArgs and transaction and is filled from its
            ' row without another query.
            obj.OpenRecordByDataRow(datRow)
            objList.Add(obj)
        Next
        Return objList.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Uses freshly built arguments, so the default DeletedDate parameter is part of the filter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' The provider handles WinForms and Web clients. Other client types build the query here from
    ''' LIST_SQL with a WHERE clause from the arguments, ordered by name.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim selectSql As String
        Dim orderBySQL As String
        Dim groupBySQL As String
        Dim whereSQL As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForms
                ' Naked Objects
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only the empty OptionalStringArgument is supported; any other value throws
                ' SystemException before a query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySQL = LIST_SQL_ORDER_BY
                        groupBySQL = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Turns the filter parameters into WHERE text that is passed into CreateCommand
                ' with the select, order and group parts.
                whereSQL = CreateWhereFromArrayList(filterArgs)

                Dim datTable As DataTable
                Using MyDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSQL, orderBySQL, groupBySQL)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
                End Using
                Return datTable
        End Select

    End Function

#End Region

#Region " Public Fetch Command Methods "

    ''' <summary>
    ''' Uses freshly built arguments, so the default DeletedDate parameter applies to the combo
    ''' list.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function


    ''' <summary>
    ''' Produces two columns, [ID] and [Name], sorted by name. Unlike ListAsDataTable, this does not
    ''' branch on ClientType.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim selectSql As String = ""
        Dim groupBySql As String
        Dim orderBySQL As String
        Dim whereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySQL = ""
                selectSql = "SELECT  [Core].[FilterOperator].FilterOperatorId As [ID], [Core].[FilterOperator].FilterOperatorName AS [Name] FROM [Core].[FilterOperator]"
                ' This assignment replaces the empty order set two lines earlier; that earlier
                ' value is never used.
                orderBySQL = " ORDER BY .[Core].[FilterOperator].FilterOperatorName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built separately and passed with the select, order and group parts to
        ' the base overload.
        whereSQL = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSQL, orderBySQL, groupBySql)

    End Function


    ''' <summary>
    ''' A row counts as unique when no other row in the table has the same name. The column list
    ''' goes through GetMappedFieldNames before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Change parameters to add or remove fields 
        Dim FIELD_NAMES() As String = {DISPLAY_FIELDNAME}
        FIELD_NAMES = GetMappedFieldNames(FIELD_NAMES)
        Return IsRecordUniqueInDataTable(datTable, row, FIELD_NAMES)
    End Function

    ''' <summary>
    ''' Uses no ORDER BY; the rows come back in whatever order the database returns.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderByFields As String = ""
        Return FetchList(filterArgs, orderByFields)
    End Function

    ''' <summary>
    ''' Nothing becomes freshly built arguments, so the default DeletedDate parameter then applies.
    ''' orderBySQL is used exactly as the caller supplies it.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySQL As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterOperator.FilterArguments

        Dim selectSQL As String
        Dim groupBySQL As String
        Dim whereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Display aliases match the property DisplayName attributes. CreatedDateTime is
                ' not included.
                selectSQL = "SELECT [Core].[FilterOperator].FilterOperatorId AS [ID], [Core].[FilterOperator].FieldDataType AS [Field Data Type], [Core].[FilterOperator].FilterOperatorName AS [Name], [Core].[FilterOperator].SQL AS [SQL], [Core].[FilterOperator].DeletedDate AS [Deleted Date], [Core].[FilterOperator].ConcurTimeStamp AS [Concur Time Stamp], [Core].[FilterOperator].ValueRequired AS [Value Required], [Core].[FilterOperator].ValueDataType AS [Value Data Type] FROM [Core].[FilterOperator] "
                groupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)

    End Function

    ''' <summary>
    ''' Every fetchName outside the WinForms and Web provider path throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForms
                ' Naked Objects
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Outside the provider path every methodName returns False and sets errmsg to name the
    ''' unsupported method and type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForms
                ' Naked Objects
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' no generic logic so far.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: outside the provider path every fetchName returns False with an
    ''' explanatory errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinForms
                ' Naked Objects
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#End Region

#Region " ListAs"

    ''' <summary>
    ''' Passes Nothing rather than freshly built arguments, so, unlike FilterOperators(), no default
    ''' DeletedDate parameter is added here.
    ''' </summary>
    Public Function ListAsFilterOperators() As List(Of FilterOperator)
        Return ListAsFilterOperators(Nothing)
    End Function
    ''' <summary>
    ''' Same load as FilterOperators but returns the List itself, so callers can add or remove
    ''' items.
    ''' </summary>
    Private Function ListAsFilterOperators(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of FilterOperator)

        Dim objList As New List(Of FilterOperator)
        Dim datTable As DataTable
        Dim obj As FilterOperator

        Dim select_sql As String = "SELECT  FilterOperatorId, FieldDataType, FilterOperatorName, SQL, DeletedDate, CreatedDateTime, ConcurTimeStamp, ValueRequired, ValueDataType FROM [Core].[FilterOperator]"
        Dim orderBySQL As String = ""

        ' Each object is filled from the loaded row with OpenRecordByDataRow, with no query per
        ' row.
        Using MyDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, select_sql, orderBySQL)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            obj = New FilterOperator(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            objList.Add(obj)
        Next
        Return objList

    End Function

#End Region

#Region " By DeletedDate "

    ''' <summary>
    ''' Returns records selected using the passed filter parameters to a System.Linq.IQueryable list
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Use this routine to select a list of  FilterOperator objects given a list of filter parameters.  This is the more efficient option if non dynamic hierarchies exist.</remarks>
    Public Function FilterOperatorsByDeletedDate(ByVal Value As Date) As IQueryable(Of FilterOperator)
        ' The arguments are not cleared, so ">=" value is set on top of the constructor's default
        ' DeletedDate parameter. How the two combine is decided by SetFilter.
        Dim args As New FilterArguments
        args.DeletedDate(">=") = Value
        Return FilterOperators(args)
    End Function


    ''' <summary>
    ''' Same "&gt;=" DeletedDate filter as the method above, but the result is the display table
    ''' from ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Same "&gt;=" filter, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFilterOperatorsByDeletedDate(ByVal value As Date) As List(Of FilterOperator)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsFilterOperators(args)
    End Function
    ''' <summary>
    ''' Same "&gt;=" filter, returned as the ID and Name combo table.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function


    ''' <summary>
    ''' Same "&gt;=" filter, returning only the count of matching rows.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

#End Region

#Region " Constructors "

    ''' <summary>
    ''' These two constructors do not call NewCommon, so ClassNameAsWords and UsesDeletedDate are
    ''' not set by this class for such instances.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' No transaction: commands run outside any caller transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.new()
        NewCommon(sysArgs, Nothing)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.new(transaction)
    End Sub

    ''' <summary>
    ''' Objects created inside this class, such as the copies in InitDataRow and ReActivateRecord,
    ''' use this form to share the caller's transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new()
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The base setup runs first, then this class marks itself as using a DeletedDate column and
    ''' sets its display name.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

#End Region

#Region " Miscellaneous routines "

    ''' <summary>
    ''' The column list must stay in step with mDataTableInit, because OpenRecord fills mDataRow
    ''' from these columns.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  FilterOperatorId, FieldDataType, FilterOperatorName, SQL, DeletedDate, CreatedDateTime, ConcurTimeStamp, ValueRequired, ValueDataType FROM [Core].[FilterOperator]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary using the shared Data helper.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row first if none exists, so the dictionary always has a target.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the copied-in id, so a later update targets that row, for
            ' example 12; an id of 0 marks the object new.
            OldId = ID
            mbIsNew = CInt(mDataRow(FIELD_NAME_ID)) = 0
            ' The deleted flag is derived from the incoming DeletedDate, matching the rule in the
            ' DeletedDate setter.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Defines the in-memory columns and their defaults. These defaults are what keep the CStr,
    ''' CDate and CBool getters from seeing DBNull on new rows.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim col As New DataColumn(FIELD_NAME_ID, GetType(Integer))
            With col
                ' A new row has id 0, which OpenRecord, DeleteRecord and RecordData treat as "not
                ' saved".
                .DefaultValue = 0
            End With
            .Columns.Add(col)

            col = New DataColumn("FieldDataType", GetType(String))
            With col
                .DefaultValue = ""
            End With
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            With col
                .DefaultValue = ""
            End With
            .Columns.Add(col)

            col = New DataColumn("SQL", GetType(String))
            With col
                .DefaultValue = ""
            End With
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            With col
                ' New rows start live, because EmptyDateValue is the marker the DeletedDate setter
                ' treats as not deleted.
                .DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            End With
            .Columns.Add(col)

            ' No default, so this column stays DBNull until AddNew or a load sets it; the getter
            ' returns Date.MinValue in that case.
            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn(FIELD_NAME_CONCUR_TS, GetType(Byte()))
            With col
                ' Nothing means a new row has no row version until an insert reads one back.
                .DefaultValue = Nothing
            End With
            .Columns.Add(col)

            col = New DataColumn("ValueRequired", GetType(Boolean))
            With col
                ' A new row starts with ValueRequired set to False.
                .DefaultValue = False
            End With
            .Columns.Add(col)

            col = New DataColumn("ValueDataType", GetType(String))
            With col
                .DefaultValue = ""
            End With
            .Columns.Add(col)


        End With
    End Sub

#End Region

End Class
