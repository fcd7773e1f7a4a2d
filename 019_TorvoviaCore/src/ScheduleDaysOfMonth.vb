' Maps the [Core].[ScheduleDaysOfMonth] table (an integer key, a description, a deleted date, a
' created time and a row timestamp) onto a business object whose single DataRow, mDataRow, holds
' the current record. Most data operations branch on the client type. Win and Web clients hand the
' whole object to mSysArgs.DalvaVanProvider, while every other client type builds SQL here and
' runs it through base-class helpers. FilterArguments turns typed property assignments into WHERE
' conditions, and the open, list, count and delete methods build one before querying. Saving
' depends on OldId, mbIsNew and the ConcurTimeStamp read back from the database staying in step
' with the row, so an update only succeeds against the version last read.
#Region "Imports"
Option Explicit On
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Dapper.Contrib.Extensions
#End Region


<DataContract()>
Partial Public Class ScheduleDaysOfMonth
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, which the delete and validation messages then
    ''' use.
    ''' </summary>
    Public Const ClassNameToText As String = "Schedule Days Of Month"
    ''' <summary>
    ''' Passed as the table name to every filter the nested FilterArguments class registers, so
    ''' filter columns are qualified against this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[ScheduleDaysOfMonth]"
    Public Const DISPLAY_FIELDNAME As String = "ScheduleDaysOfMonthDescription"
    ''' <summary>
    ''' Grid-style list query whose description column is aliased to a readable header. It is used
    ''' only when a filter's OptionalStringArgument is empty.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ScheduleDaysOfMonthId, ScheduleDaysOfMonthDescription AS [Schedule Days Of Month Description] FROM [Core].[ScheduleDaysOfMonth]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ScheduleDaysOfMonthDescription"
#End Region

    ''' <summary>
    ''' Lets base-class code that works through IFilterArguments get filters that know this table's
    ''' columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. For example, a
    ''' member named "ID" becomes ScheduleDaysOfMonthId, while the other four supported names map to
    ''' columns of the same name. Any other property raises NotSupportedException rather than
    ''' producing a query against an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "ScheduleDaysOfMonthId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Typed filter builder: assigning a property with an operator records a condition on the
    ''' matching column and DbType, and reading it back returns the stored value or a type default.
    ''' </summary>
    Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Every new filter starts with the base default DeletedDate parameter. Methods below that
        ''' need exactly their own conditions call ClearFilterParameters before adding them.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
        ''' <summary>
        ''' Default indexed property, so args.Id("&lt;&gt;") = 5 records "ScheduleDaysOfMonthId
        ''' &lt;&gt; 5". The getter ignores the operator and returns 0 when no Id condition is set.
        ''' </summary>
        Default Property Id(arithOperator As String) As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "ScheduleDaysOfMonthId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "ScheduleDaysOfMonthId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The operator defaults to "=", so args.ScheduleDaysOfMonthDescription() = "x" records an
        ''' equality test. Reading it returns "" when nothing is set.
        ''' </summary>
        Property ScheduleDaysOfMonthDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date condition on DeletedDate. An unset value reads back as Date.MinValue.
        ''' </summary>
        Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to condition on DeletedDate through the base SetDateRange helper, rather
        ''' than a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Binary condition used by IsTimeStampCurrent to compare the stored row version. An unset
        ''' value reads back as Nothing.
        ''' </summary>
        Property ConcurTimeStamp(Optional arithOperator As String = "=") As [Byte]()
            Get
                Return GetFilterValue(Of [Byte]())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As [Byte]())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class
    Partial Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        ''' <summary>
        ''' Column list in the same order as the SELECT statements and mDataTableInit. InitDataRow
        ''' and GetFieldNames both depend on it, so a new column must be added here as well.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"ScheduleDaysOfMonthId", "ScheduleDaysOfMonthDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Returning False opts this type out of the base generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#Region "ATTRIBUTES"
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Returns the trimmed description as held in the row. ToString uses it, so a record renders as
    ''' its description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(ScheduleDaysOfMonthDescription)
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' The description column serves as the search, display and duplicate-check field, while the id
    ''' column is both key and value member.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ScheduleDaysOfMonthId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ScheduleDaysOfMonthId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' A DBNull key reads as 0, which OpenRecord, DeleteRecord and RecordData all treat as "no
    ''' record". Setting Nothing or DBNull writes DBNull back into the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("ScheduleDaysOfMonthId")) Then Return 0
            Return mDataRow.Item("ScheduleDaysOfMonthId")
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("ScheduleDaysOfMonthId") = DBNull.Value
            Else
                mDataRow.Item("ScheduleDaysOfMonthId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' StringLength(50) and Required are only enforced by callers that read these annotations.
    ''' ValidateRecord itself checks only for null or empty.
    ''' </summary>
    <DisplayName("Description")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ScheduleDaysOfMonthDescription() As String
        Get
            Return CType(mDataRow.Item(DISPLAY_FIELDNAME), String)
        End Get
        Set(value As String)
            ' The setter trims the value, so assigning "   " stores "" and then fails
            ' ValidateRecord's "must be specified" check.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow.Item("DeletedDate"), Date)
        End Get
        Set(value As Date)
            ' A Date left at Nothing (Date.MinValue) is normalised to EmptyDateValue. Any other
            ' value marks the record deleted, so setting a real date flags it and setting
            ' EmptyDateValue reactivates it.
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull comes back as Nothing, which is Date.MinValue. The column has no default in
            ' mDataTableInit, so rows are only filled by AddNew or by loaded data.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return Nothing
            Return CType(mDataRow.Item("CreatedDateTime"), Date)
        End Get
    End Property

    ''' <summary>
    ''' Hidden from editors, but it must round-trip unchanged, because the update and
    ''' IsTimeStampCurrent compare it with the stored value.
    ''' </summary>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As [Byte]()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow.Item("ConcurTimeStamp"), [Byte]())
        End Get
        Set(value As [Byte]())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "METHODS"

#End Region

#Region "OVERRIDDEN METHODS"
    ''' <summary>
    ''' Starts a blank record. OldId 0 and mbIsNew True make the next SaveRecord build an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        'initialise Default field values - if any fields that are needed to be initialised to 
        'something other than the column datatype default value, or something other than 
        'Null, then do it here eg: 
        mDataRow("CreatedDateTime") = Date.Now
        ' CreatedDateTime is not part of the INSERT statement, so the local time set above is not
        ' sent by this class's save.
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Resetting the id to 0 makes the next save
    ''' insert a new row with the same description. Saving it unchanged therefore hits the
    ''' duplicate-description check in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item("ScheduleDaysOfMonthId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull returns False without a query. Any other value becomes an Id equality filter with the
    ''' default parameters cleared.
    ''' </summary>
    Public Overrides Function RecordExists(Value As Object) As Boolean
        If IsDBNull(Value) Then Return False
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = Value
        End With
        Return RecordExists(args)
    End Function
    ''' <summary>
    ''' Builds an empty row from a fresh instance's table so the base method can prepare the
    ''' caller's row with this type's columns, listed by FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dat As DataTable = New ScheduleDaysOfMonth(mSysArgs, mDbTransaction).mDataTable
        Dim drNew As DataRow = dat.NewRow
        MyBase.InitDataRow(dataRow, drNew, FieldNames.ToArray())
    End Sub
    Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' CInt turns Nothing into 0, so a missing id gets the error result here. A non-numeric string
    ''' throws InvalidCastException before any query runs.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens whichever record has exactly this description. Uniqueness rests on
    ''' ValidateRecordUsingDatabase rejecting duplicates when saving.
    ''' </summary>
    Function OpenRecordByScheduleDaysOfMonthDescription(scheduleDaysOfMonthDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ScheduleDaysOfMonthDescription("=") = scheduleDaysOfMonthDescription
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function
    Function RecordExistsForScheduleDaysOfMonthDescription(scheduleDaysOfMonthDescription As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ScheduleDaysOfMonthDescription("=") = scheduleDaysOfMonthDescription
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Win/Web clients delegate the whole save to the provider. Other client types validate, skip
    ''' unchanged rows, run an INSERT or an optimistic-concurrency UPDATE, then read back the key
    ''' and timestamp. The action code is chosen up front because mbIsNew is cleared once the save
    ''' succeeds.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim r As IMethodResult
        Dim msg As IMethodResult = New MethodResult
        Dim evCode As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.OBJECT_INSERT, IObjectEvents.zalbeRexAction.OBJECT_UPDATE)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                msg = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), msg.ErrorMessage) Then
                    ' Events are broadcast only after the provider reports success, with the
                    ' current ID.
                    If broadCastEvents Then Broadcast(evCode, ID)
                    msg.Result = IMethodResult.MethodResultStatus.FAIL_OK
                Else
                    msg.Result = IMethodResult.MethodResultStatus.Failed
                End If
                r = msg
                Exit Select
            Case Else
                ReOpenRequired = False
                ' Field rules and database rules, duplicate description and a stale timestamp,
                ' both add to the same list, and any error returns before the database is touched.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' A record without changes returns FAIL_OK, the status used throughout this class
                ' for success, without issuing any SQL.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.FAIL_OK)
                End If
                Try
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim i As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    ' The UPDATE matches on both id and timestamp, so zero affected rows means
                    ' another writer changed the row since it was read. ReOpenRequired tells the
                    ' caller to reload before retrying.
                    If (i = 0) Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.VersionMismatchError)
                    End If
                    If mbIsNew Then
                        ' On insert, the new key comes from the ReturnId output set by
                        ' SCOPE_IDENTITY() in the INSERT batch.
                        mDataRow.Item("ScheduleDaysOfMonthId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The fresh timestamp from the output parameter replaces the old one, so
                        ' the next update matches the stored row version.
                        mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(evCode)
                    ' Commits the row's pending edits after the audit, so the DataRow's state
                    ' reads Unchanged from here on.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(evCode, ID)
                    ' From now on, OldId is the key the UPDATE's @WhereId and IsTimeStampCurrent
                    ' use, and clearing mbIsNew switches later saves to UPDATE.
                    OldId = ID
                    mbIsNew = False
                    msg.Result = IMethodResult.MethodResultStatus.FAIL_OK
                Catch ex As Exception
                    msg = New MethodResult("Error Saving Schedule Days Of Month", ex)
                End Try
                Return msg
        End Select
        Return r
    End Function

    ''' <summary>
    ''' This type has no checked-list relationships, so any call throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' The INSERT/UPDATE choice follows mbIsNew, while the parameter set follows bIsInsert.
    ''' SaveRecord passes mbIsNew, so both agree; other callers must keep them equal too.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand
        Dim oDBCommand As DbCommand = Nothing
        Dim s As New Text.StringBuilder
        If mbIsNew Then
            oDBCommand = CreateInsertDbCommand(MyDb)
        Else
            oDBCommand = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, oDBCommand, bIsInsert)
        Return oDBCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand
        Dim sql As New Text.StringBuilder
        sql.Append("INSERT INTO [Core].[ScheduleDaysOfMonth](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @ScheduleDaysOfMonthDescription")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleDaysOfMonth] WHERE ScheduleDaysOfMonthId= SCOPE_IDENTITY()")
        Dim cmd As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
        sql = Nothing
        Return cmd
    End Function

    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim sql As New Text.StringBuilder
        sql.Append("UPDATE [Core].[ScheduleDaysOfMonth] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE ScheduleDaysOfMonthId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleDaysOfMonth] WHERE ScheduleDaysOfMonthId=@WhereId")
        Dim cmd As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
        MyDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        sql = Nothing
        Return cmd
    End Function
    ''' <summary>
    ''' Adds the parameters both statements share, plus the timestamp and ReturnId parameters whose
    ''' direction depends on insert or update.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, ScheduleDaysOfMonthDescription)
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        If bIsInsert Then
            ' SQLPARAMETER is required else error because SQL Binary Datatype in NOT supported by System.DATA.OleDB Driver !!
            Dim parConcurTimeStamp As SqlClient.SqlParameter = CType(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            parConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            Dim parConcurTimeStamp As SqlClient.SqlParameter = CType(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' On update the parameter carries the current timestamp into the WHERE test and brings
            ' the new one back.
            parConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parConcurTimeStamp.Value = ConcurTimeStamp
        End If
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only checks that the description is present. Uniqueness and concurrency are checked against
    ''' the database in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(ScheduleDaysOfMonthDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function
    ''' <summary>
    ''' Counts other rows with the same description, excluding this record's own ID. A new record
    ''' has ID 0, so every existing match counts. It also adds the concurrency error if the stored
    ''' timestamp has moved on.
    ''' </summary>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .ScheduleDaysOfMonthDescription("=") = ScheduleDaysOfMonthDescription
            .Id("<>") = ID
        End With
        If RecordCount(args) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Matches the stored row by OldId together with the timestamp held in memory, and the base
    ''' overload decides from that filter whether the version is still current.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

    ''' <summary>
    ''' Deletes the record with the given id. Win/Web clients delegate to the provider. Other client
    ''' types open the record, skip records already marked deleted, run DeleteRecordOK and
    ''' DeleteChildren, then run the delete command and audit.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim evCode As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.OBJECT_DELETE
        ' value.Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" passes this
        ' check and reaches OpenRecord, and Nothing throws NullReferenceException here.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Exception,
                                                                   "Unable to delete " & ClassNameAsWords & " & record where ScheduleDaysOfMonthId has not been specified.")
        Dim ret As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                ret = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, ret.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(evCode, value)
                    ret.Result = IMethodResult.MethodResultStatus.FAIL_OK
                Else
                    ret.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return ret
            Case Else
                Try
                    ret = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server's current date is
                    ' reported as success without running the delete, unless EnforceDelete is set.
                    If ret.Result = IMethodResult.MethodResultStatus.FAIL_OK AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.FAIL_OK)
                    End If
                    If ret.Result <> IMethodResult.MethodResultStatus.FAIL_OK Then Return ret
                    ' DeleteRecordOK is passed True here regardless of this method's
                    ' ignoreWarnings, which only reaches DeleteChildren and the provider path.
                    ret = DeleteRecordOK(value, True)
                    If ret.Result <> IMethodResult.MethodResultStatus.FAIL_OK Then Return ret
                    ret = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If ret.Result <> IMethodResult.MethodResultStatus.FAIL_OK Then Return ret
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' The command is built from an Id-only filter, so only this one record is
                        ' targeted.
                        Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                    End With
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(evCode, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.FAIL_OK)
                Catch ex As Exception
                    ' An SqlException with this Number is passed to the foreign-key message
                    ' builder for readable text. All other errors get the generic message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Schedule Days Of Month' Record: " & ex.Message, ex)
                End Try
        End Select
        Return ret
    End Function
    ''' <summary>
    ''' Decides whether a delete may go ahead. Win/Web clients ask the provider, which fills the
    ''' error and warning messages. On other client types an error message always wins,
    ''' ignoreWarnings then short-circuits to success, and a warning message stops the delete.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim r As IMethodResult
        Dim msg As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Exception)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, msg.ErrorMessage, msg.WarningMessage, ignoreWarnings) Then
                    msg.Result = IMethodResult.MethodResultStatus.FAIL_OK
                Else
                    msg.Result = IMethodResult.MethodResultStatus.Exception
                End If
                r = msg
                Exit Select

            Case Else
                Dim strErrorMessage As String = ClassNameAsWords
                If Len(msg.ErrorMessage) > 0 Then
                    Return msg
                End If
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.FAIL_OK)

                If Len(msg.WarningMessage) > 0 Then
                    Return msg
                End If
                msg.Result = IMethodResult.MethodResultStatus.FAIL_OK
                Return msg
        End Select
        Return r
    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs alone, so it does not carry this object's
        ' mDbTransaction.
        Return DeleteRecordsByIds(New ScheduleDaysOfMonth(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' This filter is not cleared, so it keeps its default DeletedDate parameter and every
        ' record that parameter matches is passed to the base delete.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Nothing depends on this table here, so it always reports success. DeleteRecord calls it
    ''' before removing the row, so related cleanup belongs here.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.FAIL_OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Schedule Days Of Month", ex)
        End Try
    End Function

    ''' <summary>
    ''' Works on a separate instance so this object's row is left alone. Clearing DeletedDate to
    ''' EmptyDateValue also clears RecordIsDeleted before the save. Any failure to open or save
    ''' becomes an ApplicationException carrying the result's error message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        Dim childObject As New ScheduleDaysOfMonth(mSysArgs, mDbTransaction)
        Dim msg As IMethodResult
        If "DeletedDate".Length = 0 Then Return
        msg = childObject.OpenRecord(value)
        If msg.Result <> IMethodResult.MethodResultStatus.FAIL_OK Then Throw New ApplicationException(msg.ErrorMessage)
        childObject.DeletedDate = EmptyDateValue
        msg = childObject.SaveRecord()
        If msg.Result <> IMethodResult.MethodResultStatus.FAIL_OK Then Throw New ApplicationException(msg.ErrorMessage)
        ReActivateChildRecords(value)
    End Sub
    ''' <summary>
    ''' Uses a new filter with its default parameters, and no ORDER BY is added.
    ''' </summary>
    Overloads Function ScheduleDaysOfMonths() As IQueryable(Of ScheduleDaysOfMonth)
        Return ScheduleDaysOfMonths(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs one SELECT, then wraps each row in its own instance sharing this object's system
    ''' arguments and transaction. The returned IQueryable sits over an in-memory array, so later
    ''' LINQ operators run in memory, not in SQL.
    ''' </summary>
    Private Overloads Function ScheduleDaysOfMonths(filterArgs As IFilterArguments) As IQueryable(Of ScheduleDaysOfMonth)
        Dim bizList As New List(Of ScheduleDaysOfMonth)
        Dim datTable As DataTable
        Dim bizItem As ScheduleDaysOfMonth
        Dim sqlSelect As String = "SELECT  ScheduleDaysOfMonthId, ScheduleDaysOfMonthDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleDaysOfMonth]"
        Dim sqlOrderBy As String = ""
        Try
            Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
                datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using
            For Each datRow As DataRow In datTable.Rows
                bizItem = New ScheduleDaysOfMonth(mSysArgs, mDbTransaction)
                bizItem.OpenRecordByDataRow(datRow)
                bizList.Add(bizItem)
            Next
            Return bizList.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Win/Web clients get the table from the provider. Otherwise only an empty
    ''' OptionalStringArgument is supported, giving LIST_SQL ordered by description, and any other
    ''' value throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
            Case Else
                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlAfterWhere As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlAfterWhere = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sqlWhere As String
                sqlWhere = CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction,
                                                             filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlAfterWhere)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
        Return datTable
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Combo source with columns aliased [ID] and [Description]. As in the other list methods, any
    ''' non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String = ""
        Dim sqlWhere, sqlOrderBy, sqlAfterWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlAfterWhere = ""
                sqlOrderBy = ""

                sqlSelect = "SELECT  [Core].[ScheduleDaysOfMonth].ScheduleDaysOfMonthId As [ID], [Core].[ScheduleDaysOfMonth].ScheduleDaysOfMonthDescription AS [Description] FROM [Core].[ScheduleDaysOfMonth]"
                sqlOrderBy = " ORDER BY .[Core].[ScheduleDaysOfMonth].ScheduleDaysOfMonthId ASC, .[Core].[ScheduleDaysOfMonth].ScheduleDaysOfMonthDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlAfterWhere)
    End Function

    ''' <summary>
    ''' Maps the description column through GetMappedFieldNames, then asks whether the row's
    ''' description is unique within the given table.
    ''' </summary>
    Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames As String() = New String() {DISPLAY_FIELDNAME}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function
    Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sqlOrderBy As String = ""
        Return FetchList(filterArgs, sqlOrderBy)
    End Function
    ''' <summary>
    ''' A missing filter is replaced with a default one, and orderBySQL is passed through unchanged.
    ''' </summary>
    Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sqlSelect, sqlAfterWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [Core].[ScheduleDaysOfMonth].ScheduleDaysOfMonthId AS [ID], [Core].[ScheduleDaysOfMonth].ScheduleDaysOfMonthDescription AS [Description], [Core].[ScheduleDaysOfMonth].DeletedDate AS [Deleted Date], [Core].[ScheduleDaysOfMonth].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[ScheduleDaysOfMonth] "
                sqlAfterWhere = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySQL, sqlAfterWhere)
    End Function
    ''' <summary>
    ''' This type defines no named data sets, so on non-Win/Web clients every fetchName throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' No generic operations are implemented here. On non-Win/Web clients every methodName returns
    ''' False, with errmsg naming the method and type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Same as the string overload: locally, every name is rejected with False and an error
    ''' message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errmsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#Region "BIZ METHODS"
    Overloads Function ListAsScheduleDaysOfMonths() As List(Of ScheduleDaysOfMonth)
        Return ListAsScheduleDaysOfMonths(Nothing)
    End Function
    ''' <summary>
    ''' Materialises rows into a List the same way ScheduleDaysOfMonths does. The public overload
    ''' passes Nothing, so the filter handling is left to CreateCommand.
    ''' </summary>
    Private Overloads Function ListAsScheduleDaysOfMonths(filterArgs As IFilterArguments) As List(Of ScheduleDaysOfMonth)
        Dim bizList As New List(Of ScheduleDaysOfMonth)
        Dim datTable As DataTable
        Dim bizItem As ScheduleDaysOfMonth
        Dim sqlSelect As String = "SELECT  ScheduleDaysOfMonthId, ScheduleDaysOfMonthDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleDaysOfMonth]"
        Dim sqlOrderBy As String = ""
        Try
            Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
                datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using
            For Each datRow As DataRow In datTable.Rows
                bizItem = New ScheduleDaysOfMonth(mSysArgs, mDbTransaction)
                bizItem.OpenRecordByDataRow(datRow)
                bizList.Add(bizItem)
            Next
            Return bizList
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The "&gt;=" operator includes records deleted on or after the given moment. For example, 1
    ''' March 00:00 keeps a row deleted at 1 March 09:30.
    ''' </summary>
    Function ScheduleDaysOfMonthsByDeletedDate(Value As Date) As IQueryable(Of ScheduleDaysOfMonth)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = Value
        Return ScheduleDaysOfMonths(args)
    End Function
    Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function
    Function ListAsScheduleDaysOfMonthsByDeletedDate(value As Date) As List(Of ScheduleDaysOfMonth)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsScheduleDaysOfMonths(filterArgs)
    End Function
    ''' <summary>
    ''' Combo list limited by the same DeletedDate "&gt;=" rule as the other ByDeletedDate helpers.
    ''' </summary>
    Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Counts matches in the database through the base RecordCount without loading any rows.
    ''' </summary>
    Function RecordCountByDeletedDate(value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' This constructor and New(transaction) do not call NewCommon, so ClassNameAsWords and
    ''' UsesDeletedDate are not set by this class on those paths.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        NewCommon(sysArgs, Nothing)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New()
        NewCommon(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Runs the base setup first, then sets the name used in messages and flags the type as using
    ''' DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The column list must match mDataTableInit and FieldNames.ToArray so that loaded rows line up
    ''' with the in-memory table.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ScheduleDaysOfMonthId, ScheduleDaysOfMonthDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleDaysOfMonth]"
    End Function
    ''' <summary>
    ''' The setter creates a row if none exists and copies the dictionary into it. It then derives
    ''' state: a dictionary with id 7 sets OldId 7 and mbIsNew False, so the next save updates row
    ''' 7, while id 0 makes it an insert.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CType(mDataRow.Item("ScheduleDaysOfMonthId"), Integer) = 0)
            RecordIsDeleted = If(DeletedDate = EmptyDateValue, False, True)
        End Set
    End Property
    ''' <summary>
    ''' Defines the in-memory columns. The id defaults to 0 so new rows count as new, the
    ''' description defaults to "" so ValidateRecord catches it, and DeletedDate defaults to
    ''' EmptyDateValue so new rows are not flagged as deleted.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("ScheduleDaysOfMonthId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            ' No default here, so CreatedDateTime stays DBNull until it is set. The property
            ' getter handles that case.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            ' A Nothing default leaves the cell empty, which the ConcurTimeStamp getter returns as
            ' Nothing.
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub
#End Region

End Class
