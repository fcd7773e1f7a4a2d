' Wraps one row of the [dbo].[FreshInsightsDataConfigurationType] table as a business object held
' in a single DataRow, with a code, a description, a soft-delete date, a creation time and a
' concurrency timestamp. When the system arguments name an AppServer or Insecure client, the save,
' delete, list and fetch methods hand the whole call to mSysArgs.DalvaVanProvider; otherwise the
' class builds and runs its own SQL. A record is first opened or added, then edited through the
' column properties, then saved. SaveRecord validates, checks that the code is unique and that the
' timestamp is current, and then writes with an INSERT or with an UPDATE guarded by the old id and
' timestamp. The nested FilterArguments builds the filters that the open, exists, list and delete
' methods pass to the base class, and FieldNames names the columns.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports ClientTypeIndex = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex

<DataContract>
Public Class FreshInsightsDataConfigurationType
    Inherits BaseBusinessClass

    Public Enum FreshInsightsDataConfigurationTypeIndex
        Undefined
    End Enum

#Region "Constants"

    ''' <summary>
    ''' Names the description column. DisplayMember returns it, and mDataTableInit and the
    ''' description filter setter use it in place of
    ''' FieldNames.FreshInsightsDataConfigurationTypeDescription, which holds the same text.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FreshInsightsDataConfigurationTypeDescription"
    Public Const ClassNameToText As String = "Fresh Insights Data Configuration Type"
    Public Const TABLE_NAME As String = "[dbo].[FreshInsightsDataConfigurationType]"

#End Region

#Region "Properties"

    Public SkipDbUniquesness As Boolean

#End Region

#Region "Private Constants"

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored row no
    ''' longer carries the timestamp this record was loaded with.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by the direct-database path of ListAsDataTable. The aliases become the column
    ''' headings of the returned DataTable, while the id column keeps its raw name. The ORDER BY
    ''' text is kept separate and is passed to CreateCommand on its own, next to the WHERE text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FreshInsightsDataConfigurationTypeId, FreshInsightsDataConfigurationTypeCode As [Fresh Insights Data Configuration Type Code], FreshInsightsDataConfigurationTypeDescription As [Fresh Insights Data Configuration Type Description] FROM [dbo].[FreshInsightsDataConfigurationType]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreshInsightsDataConfigurationTypeDescription"

#End Region

#Region "CreateInstanceOfFilterArguments"

    ''' <summary>
    ''' Gives the base class this type's own FilterArguments, whose constructor adds the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments()

    End Function

#End Region

    ''' <summary>
    ''' Maps a property used in a filter expression to its column name; for example, a member named
    ''' ID maps to FreshInsightsDataConfigurationTypeId. Any property not listed here throws
    ''' NotSupportedException.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "FreshInsightsDataConfigurationTypeCode"
                Return FieldNames.FreshInsightsDataConfigurationTypeCode
            Case "FreshInsightsDataConfigurationTypeDescription"
                Return FieldNames.FreshInsightsDataConfigurationTypeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#Region "Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Returns the same text as UniqueDescription, so lists and bindings that call ToString show
    ''' the code.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' The builder is still empty when it is tested, so no separator is added and the result is the
    ''' code alone; a row with code 'ABC' yields 'ABC'.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(FreshInsightsDataConfigurationTypeCode)
            Return sb.ToString

        End Get
    End Property

    ''' <summary>
    ''' Lookups by FindMember search the Code column. The key and value members use the id column,
    ''' and the display member uses the description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.FreshInsightsDataConfigurationTypeCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.FreshInsightsDataConfigurationTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.FreshInsightsDataConfigurationTypeId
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Column Properties"

    ''' <summary>
    ''' A DBNull id reads as 0, the same value a new row gets from its column default, so callers
    ''' test for 0 rather than DBNull. Writing Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.FreshInsightsDataConfigurationTypeId)) Then Return 0
            Return mDataRow(FieldNames.FreshInsightsDataConfigurationTypeId)
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.FreshInsightsDataConfigurationTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.FreshInsightsDataConfigurationTypeId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the value through Trim from Microsoft.VisualBasic, which strips leading
    ''' and trailing spaces and turns Nothing into an empty string. ValidateRecord's empty check
    ''' therefore catches both Nothing and all-space input. The attributes supply the UI label, the
    ''' 50-character limit and the required rule for attribute-based validation.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FreshInsightsDataConfigurationTypeCode)>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property FreshInsightsDataConfigurationTypeCode As String
        Get
            Return mDataRow(FieldNames.FreshInsightsDataConfigurationTypeCode)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.FreshInsightsDataConfigurationTypeCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same trimming and attribute rules as the code property. The insert and update
    ''' commands bind this column with DbType.String.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FreshInsightsDataConfigurationType.FieldNames.FreshInsightsDataConfigurationTypeDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property FreshInsightsDataConfigurationTypeDescription As String
        Get
            Return mDataRow(FieldNames.FreshInsightsDataConfigurationTypeDescription)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.FreshInsightsDataConfigurationTypeDescription) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME,FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            ' The getter has no DBNull check; both the column default and AddNew fill in
            ' Constants.EmptyDateValue.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As DateTime)
            ' Writing Nothing, which is DateTime.MinValue in VB, stores Constants.EmptyDateValue
            ' instead. RecordIsDeleted is kept in step with the value: any other date marks the
            ' record deleted, and the empty value marks it active. ReActivateRecord relies on this
            ' when it writes EmptyDateValue before saving.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME,FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' This column has no default in mDataTableInit, so it holds DBNull until AddNew or a
            ' load fills it, and DBNull reads as Nothing. The insert statement does not list this
            ' column, so the local time set by AddNew is not written by SaveRecord.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Holds the row-version bytes. They are copied back after each successful direct save and sent
    ''' with each update, and the UIHint hides them from editing forms.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME,FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region "Common code for adding a new record, Cloning a record, Seeing if a record already exists or opening it directly if it does."

    ''' <summary>
    ''' Starts a blank record. CreateDataRow supplies a new row whose id is 0 from the column
    ''' default, and OldId is reset to 0. The creation time is set to now, and the record is marked
    ''' active through both the flag and the DeletedDate column.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now()
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. The field values stay, but the id and OldId go
    ''' to 0 and mbIsNew makes the next SaveRecord insert a new row. The copied timestamp stays in
    ''' the row until the insert returns a fresh one.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.FreshInsightsDataConfigurationTypeId) = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull key returns False without a query. Any other value becomes an id filter, which is
    ''' checked through the filter-argument overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return False

        Dim oArg As New FilterArguments
        With oArg
            .ClearFilterParameters()
            .Id() = value
        End With
        Return Me.RecordExists(oArg)

    End Function

#End Region

    ''' <summary>
    ''' Creates a second instance only to obtain a blank row shaped like this table. It then passes
    ''' the caller's row, that blank row and the field list to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim newRow As DataRow = New FreshInsightsDataConfigurationType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Looks up the id for a code through the generic base method, typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#Region "OpenRecord..."

    ''' <summary>
    ''' CInt turns Nothing into 0, so both Nothing and 0 return the not-found warning without a
    ''' query; a value that CInt cannot convert throws. Any other value is opened through an id
    ''' filter, which also carries the default deleted-date parameter from the FilterArguments
    ''' constructor.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFoundWarning, "Unable to open record where Id has not been specified.")
        End If

        Dim oArg As New FilterArguments
        With oArg
            .ClearFilterParameters()
            .Id() = value
        End With
        Return Me.OpenRecordByFilterArguments(oArg)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code through an equality filter on the Code column; ValidateRecordUsingDatabase
    ''' keeps codes unique on save.
    ''' </summary>
    Public Function OpenRecordByFreshInsightsDataConfigurationTypeCode(ByVal freshInsightsDataConfigurationTypeCode As String) As IMethodResult
        Dim oArg As New FilterArguments
        With oArg
            .ClearFilterParameters()
            .FreshInsightsDataConfigurationTypeCode() = freshInsightsDataConfigurationTypeCode
        End With
        Return Me.OpenRecordByFilterArguments(oArg)
    End Function

    ''' <summary>
    ''' Uses the same code filter as OpenRecordByFreshInsightsDataConfigurationTypeCode, but answers
    ''' with the base RecordExists instead of loading the row.
    ''' </summary>
    Public Overloads Function RecordExistsForFreshInsightsDataConfigurationTypeCode(ByVal freshInsightsDataConfigurationTypeCode As String) As Boolean
        Dim oArg As New FilterArguments
        With oArg
            .ClearFilterParameters()
            .FreshInsightsDataConfigurationTypeCode() = freshInsightsDataConfigurationTypeCode
        End With
        Return Me.RecordExists(oArg)
    End Function

#End Region

#Region "SaveRecord..."

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' For AppServer and Insecure clients the whole save goes to the provider, and the event is
    ''' broadcast only when the provider succeeds. The direct path validates, checks for duplicate
    ''' codes and a stale timestamp, and returns any errors without saving. Otherwise it writes the
    ''' row and then refreshes the id, the timestamp, the audit, the row state and the flags.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim myResult As IMethodResult = New MethodResult()
        
        Dim objEvent As IObjectEvents.zalbeRexAction

        ' The action is fixed before saving because mbIsNew is cleared after a successful insert,
        ' while the audit and the broadcast still need to know that the save was an insert.
        If mbIsNew = True Then
            objEvent = IObjectEvents.zalbeRexAction.Insert
        Else
            objEvent = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            ' None of the steps below run for these clients, so this row's id, timestamp and OldId
            ' are not refreshed by this method.
            Case ClientTypeIndex.AppServer, ClientTypeIndex.Insecure
                Dim result As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(objEvent, ID)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

        End Select

        ' Cleared here and set again only when the write touches no row, so the caller can tell
        ' that the record must be reloaded.
        ReOpenRequired = False

        Dim oErrors As List(Of IValidateRecordResult) = ValidateRecord()

        ValidateRecordUsingDatabase(oErrors)

        ' Validation errors take precedence over the change test. An unchanged record that passes
        ' validation returns success without a database write.
        If oErrors.Count > 0 Then
            Return New MethodResult(oErrors)
        ElseIf Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try

            Dim myDbCommand As DbCommand
            ' mbIsNew both picks the INSERT or UPDATE statement and decides whether the timestamp
            ' parameter is output-only or input-output.
            myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' A zero from ExecuteNonQuery means the UPDATE's WHERE matched no row, because the
            ' stored id or timestamp no longer matches, for example after another user saved
            ' first. The row stays unsaved, and ReOpenRequired tells the caller to reload it.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyWarning)
            End If

            'Set the Primary key field
            If mbIsNew Then
                ' The insert's trailing SELECT puts SCOPE_IDENTITY() into the ReturnId output
                ' parameter. The value becomes the in-memory id, so OldId and later updates refer
                ' to the new row.
                mDataRow(FieldNames.FreshInsightsDataConfigurationTypeId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            ' The constant is never empty, so the fresh timestamp from the output parameter is
            ' always copied back. Without it, the next UPDATE would send the old value, match no
            ' row and report a concurrency warning.
            If FieldNames.ConcurTimeStamp.Length > 0 Then _
            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

            ' The audit runs before AcceptChanges, while the DataRow still holds both its original
            ' and its proposed values.
            SaveRecordAudit(objEvent)

            ' Commits the row's pending changes locally, so its RowState becomes Unchanged.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Me.Broadcast(objEvent, ID)

            ' CreateUpdateDbCommand and IsTimeStampCurrent filter on OldId rather than ID, so
            ' setting OldId here makes the next save target this row.
            OldId = ID

            mbIsNew = False

            myResult.Result = IMethodResult.MethodResultStatus.Successful

        Catch Ex As Exception

            ' Any exception from the write, the audit or the broadcast becomes a failed result
            ' that carries the exception. mbIsNew is cleared only after all of those steps
            ' succeed.
            myResult = New MethodResult("Error Saving Fresh Insights Data Configuration Type", Ex)

        End Try

        Return myResult

    End Function

    ''' <summary>
    ''' For AppServer and Insecure clients the call goes to the provider. On the direct path, each
    ''' checked id with no matching record gets a new record, added and saved without a broadcast.
    ''' Each unchecked id that still exists is deleted with EnforceDelete set. The first failing
    ''' step returns its result, and steps already done stay done; empty arrays give success.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.AppServer, ClientTypeIndex.Insecure
                Dim result As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        'Check is taken out - if u have it then a list will not update if any changes made to it so that one save and nothing else can happen until close and reopen

        Dim lngParentId As Integer = parentId
        Dim itmId As Integer
        Dim i As Integer
        Dim oArgs As FilterArguments

        oArgs = New FilterArguments
        With oArgs
            For i = 0 To checkedValues.Length - 1
                itmId = checkedValues(i)
                .ClearFilterParameters()
                .Id() = itmId
                If RecordExists(oArgs) = False Then
                    'Add New Record
                    AddNew()

                    Dim oResult As IMethodResult = SaveRecord(False)
                    If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return oResult
                    End If
                End If
            Next

            For i = 0 To unCheckedValues.Length - 1
                itmId = unCheckedValues(i)
                .ClearFilterParameters()
                .Id = itmId
                If RecordExists(oArgs) = True Then
                    ' EnforceDelete stays True on this instance after the loop, so later
                    ' DeleteRecord calls on it skip the already-deleted shortcut.
                    EnforceDelete = True
                    Dim oResult As IMethodResult = DeleteRecordsByFilterArguments(oArgs, False, True)
                    If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return oResult
                    End If
                End If
            Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

#Region "SaveRecordDbCommandCreate..."

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The choice between insert and update follows mbIsNew, not bIsInsert; bIsInsert only sets the
    ''' direction of the timestamp parameter. SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim myInsertSql As New Text.StringBuilder

        myInsertSql.Append("INSERT INTO " & TABLE_NAME & "(")
        myInsertSql.Append(FieldNames.FreshInsightsDataConfigurationTypeCode)
        myInsertSql.Append(", " & FieldNames.FreshInsightsDataConfigurationTypeDescription)
        myInsertSql.Append(", " & FieldNames.DeletedDate)
        myInsertSql.Append(") VALUES(")
        myInsertSql.Append(" @" & FieldNames.FreshInsightsDataConfigurationTypeCode)
        myInsertSql.Append(", @" & FieldNames.FreshInsightsDataConfigurationTypeDescription)
        myInsertSql.Append(", @" & FieldNames.DeletedDate)
        myInsertSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.FreshInsightsDataConfigurationTypeId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(myInsertSql.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE requires both the old id
    ''' and the timestamp the record was loaded with, so the UPDATE changes nothing if the stored
    ''' row has changed since then. The following SELECT reads the new timestamp back. WhereId is
    ''' bound to OldId, so a record loaded as id 12 updates row 12 even if ID was edited.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim myUpdateSql As New Text.StringBuilder
        Dim myDbCommand As DbCommand

        myUpdateSql.Append("UPDATE " & TABLE_NAME & " SET ")
        myUpdateSql.Append(SaveRecordUpdateSQLGet())
        myUpdateSql.Append(" WHERE " & FieldNames.FreshInsightsDataConfigurationTypeId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        myUpdateSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.FreshInsightsDataConfigurationTypeId & "=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(myUpdateSql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the parameters for both statements, binding the code, description and deleted date from
    ''' the current properties. The timestamp parameter is added through SqlClient directly, so the
    ''' command from GetSqlStringCommand must be a SqlCommand or the cast throws. On insert it is
    ''' output-only; on update it also carries the loaded timestamp into the WHERE and brings back
    ''' the new one. ReturnId is a 4-byte Int32 output.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.FreshInsightsDataConfigurationTypeCode, DbType.String, FreshInsightsDataConfigurationTypeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.FreshInsightsDataConfigurationTypeDescription, DbType.String, FreshInsightsDataConfigurationTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        Dim myparm As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)
        If bIsInsert = True Then
            myparm.Direction = ParameterDirection.Output
        Else
            myparm.Direction = ParameterDirection.InputOutput
            myparm.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#End Region

#Region "Validation"

    ''' <summary>
    ''' Checks only that the code and description are not empty; length and duplicates are not
    ''' checked here. The setters trim, so a code made only of spaces arrives empty and fails.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim oErrors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(FreshInsightsDataConfigurationTypeCode) Then oErrors.Add(New ValidateRecordResult(FieldNames.FreshInsightsDataConfigurationTypeCode, "Code must be specified."))
        If String.IsNullOrEmpty(FreshInsightsDataConfigurationTypeDescription) Then oErrors.Add(New ValidateRecordResult(FieldNames.FreshInsightsDataConfigurationTypeDescription, "Description must be specified."))

        Return oErrors

    End Function

    ''' <summary>
    ''' Counts other records with the same code, excluding this record by id through Id("&lt;&gt;").
    ''' A new record has ID 0, so any stored row with that code counts; for example, saving code
    ''' 'ABC' on record 7 fails when record 3 also has 'ABC'. The timestamp check runs for new and
    ''' existing records alike, and errors are appended to the caller's list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim oArg As New FilterArguments
        With oArg
            .ClearFilterParameters()
            .FreshInsightsDataConfigurationTypeCode() = FreshInsightsDataConfigurationTypeCode
            .Id("<>") = ID
        End With

        If Me.RecordCount(oArg) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FreshInsightsDataConfigurationTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region "Delete"

#Region "IsTimeStampCurrent"

    ''' <summary>
    ''' The FieldNames constant is never empty, so this always goes on to the database check. It
    ''' filters on OldId and the timestamp held in the row, and the base overload decides whether
    ''' that pair still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim myArgs As New FilterArguments
        With myArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(myArgs)

    End Function

#End Region

#Region "DeleteRecord..."

    ''' <summary>
    ''' For AppServer and Insecure clients the delete goes to the provider, with a broadcast only on
    ''' success. The direct path opens the record into this instance and returns early if it is
    ''' already deleted. Otherwise it checks DeleteRecordOK, deletes the children, runs the delete
    ''' command, then records the audit and broadcasts. EnforceDelete is passed to the provider as
    ''' well.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFoundWarning, "Unable to delete " & ClassNameAsWords & " & record where FreshInsightsDataConfigurationTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.AppServer, ClientTypeIndex.Insecure
                Dim deleteResult As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteResult.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    deleteResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return deleteResult
        End Select

        Dim result As IMethodResult

        Try

            'Opens the values to be deleted so they can be rolled back in the event of an error and audited if required 
            result = Me.OpenRecord(value)

            ' A failed open returns its own result. A DeletedDate before the server's current date
            ' counts as already deleted and returns success with no write, unless EnforceDelete is
            ' set.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            ElseIf (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                'already deleted
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            ' ignoreWarnings is passed as True regardless of the caller's value, so only errors
            ' from DeleteRecordOK stop the delete.
            result = Me.DeleteRecordOK(value, True)

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            Dim oArg As New FilterArguments
            With oArg
                .ClearFilterParameters()
                .Id() = value
            End With

            ' The command is built by the base CreateDeleteDbCommand from an id filter and is
            ' disposed after it runs.
            Using oDbCommand As DbCommand = Me.CreateDeleteDbCommand(oArg)
                ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand)
            End Using

            ' Set before DeleteRecordAudit runs, because the audit reads this flag to decide
            ' whether the entry is a delete or an update.
            RecordIsDeleted = True

            'Add the record to the audit list (if not deleted then is treated as updated)
            DeleteRecordAudit()

            If broadCastEvents = True Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch Ex As Exception

            ' Only a SqlException with this exact Number gets the foreign-key message. Any
            ' other exception is reported with the generic delete message.
            If TypeOf Ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(Ex, System.Data.SqlClient.SqlException).Number = 547 Then
                result = New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(Ex.Message), Ex)
            Else
                result = New MethodResult("Error Deleting 'Fresh Insights Data Configuration Type' Record: " & Ex.Message, Ex)
            End If

        End Try

        Return result

    End Function

    ''' <summary>
    ''' For AppServer and Insecure clients the provider fills the error and warning text, and any
    ''' refusal is reported as RecordNotFoundWarning. On the direct path the checks run in order:
    ''' error text returns the result, then ignoreWarnings set to True gives success, then warning
    ''' text returns the result, and otherwise the result is success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myResult As New MethodResult(IMethodResult.MethodResultStatus.RecordNotFoundWarning)

        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.AppServer, ClientTypeIndex.Insecure
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.RecordNotFoundWarning
                End If
                Return myResult
        End Select

        Dim sName As String = ClassNameAsWords

        If Len(myResult.ErrorMessage) > 0 Then
            Return myResult
        ElseIf ignoreWarnings = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(myResult.WarningMessage) > 0 Then
            Return myResult
        End If

        myResult.Result = IMethodResult.MethodResultStatus.Successful
        Return myResult

    End Function

    ''' <summary>
    ''' Hands the base overload a new instance built from mSysArgs alone, without this instance's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New FreshInsightsDataConfigurationType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A fresh FilterArguments holds only the default deleted-date parameter from its constructor.
    ''' No events are broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Always returns Successful; no child records are deleted for this type.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch Ex As Exception

            Return New MethodResult("Error deleting child records for Fresh Insights Data Configuration Type", Ex)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim myFilterArgs As New FilterArguments

        With myFilterArgs
            If EnforceDelete Then .ClearFilterParameters()
        End With

        Return myFilterArgs

    End Function

#End Region

    ''' <summary>
    ''' Reactivates a record through a separate instance, so this object's row and flags are left
    ''' untouched. It throws ApplicationException if the open or the save fails. The child step
    ''' receives the old deleted date minus one minute; for example, a record deleted at 10:30
    ''' passes 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        'so instance doesn't get affected or have extra conditions if already open or isn't feasible
        Dim o As New FreshInsightsDataConfigurationType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = o.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        Dim originalDeletedDate As DateTime
        originalDeletedDate = o.DeletedDate.AddMinutes(-1)

        ' The DeletedDate setter also clears RecordIsDeleted on that instance before it is saved.
        o.DeletedDate = Constants.EmptyDateValue        'for some reason doesn't update in the trigger
        result = o.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        'child records must be activated so they can be validated when adding and so you can decide if any should be activated
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Does nothing for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "FreshInsightsDataConfigurationTypes..."

    ''' <summary>
    ''' Uses a default filter, whose constructor adds the deleted-date parameter. The result is an
    ''' IQueryable over an in-memory array: the SQL runs once here, and later LINQ operators work on
    ''' memory.
    ''' </summary>
    Public Function FreshInsightsDataConfigurationTypes() As IQueryable(Of FreshInsightsDataConfigurationType)
        Return Me.FreshInsightsDataConfigurationTypes(New FilterArguments())
    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with the filter's WHERE and no ORDER BY. It then loads each row into
    ''' its own new instance, which shares this object's system arguments and transaction.
    ''' </summary>
    Private Function FreshInsightsDataConfigurationTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreshInsightsDataConfigurationType)

        Dim arr As New List(Of FreshInsightsDataConfigurationType)
        Dim dat As DataTable
        Dim oBusObject As FreshInsightsDataConfigurationType
        Const mainSql As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty
        Using oDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mainSql, orderBySql)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        For Each row As DataRow In dat.Rows
            oBusObject = New FreshInsightsDataConfigurationType(mSysArgs, mDbTransaction)
            oBusObject.OpenRecordByDataRow(row)
            arr.Add(oBusObject)
        Next

        Return arr.ToArray.AsQueryable

    End Function

#End Region

#Region "ListAsDataTable..."

    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' For AppServer and Insecure clients the provider supplies the table. Otherwise only an empty
    ''' OptionalStringArgument is supported; Nothing also matches, because VB compares Nothing as
    ''' equal to an empty string, and any other value throws SystemException. The WHERE text comes
    ''' from CreateWhereFromArrayList, and the rows are ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim mainSql As String
        Dim orderBySql As String
        Dim flatternSql As String
        Dim whereSql As String

        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.AppServer, ClientTypeIndex.Insecure
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        mainSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        flatternSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = CreateWhereFromArrayList(filterArgs)

                Using oDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mainSql, whereSql, orderBySql, flatternSql)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
                End Using
        End Select
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Combo rows have two columns, ID and Description, sorted by code rather than by description.
    ''' There is no provider branch here; the assembled parts go to the base
    ''' FetchListForComboControl overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim OrderSql As String
        Dim FlatternSql As String
        Dim WhereSql As String
        Dim MainSql As String

        With filterArgs
            Select Case .OptionalStringArgument
                Case ""
                    FlatternSql = ""
                    OrderSql = ""
                    MainSql = "SELECT  [dbo].[FreshInsightsDataConfigurationType].FreshInsightsDataConfigurationTypeId As [ID], [dbo].[FreshInsightsDataConfigurationType].FreshInsightsDataConfigurationTypeDescription AS [Description] FROM [dbo].[FreshInsightsDataConfigurationType]"
                    OrderSql = " ORDER BY [dbo].[FreshInsightsDataConfigurationType].FreshInsightsDataConfigurationTypeCode ASC"

                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
        End With

        WhereSql = CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, MainSql, WhereSql, OrderSql, FlatternSql)

    End Function

    ''' <summary>
    ''' Tests whether the row's code is unique within an already-loaded table, after passing the
    ''' field name through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim sFieldNames As String() = {"FreshInsightsDataConfigurationTypeCode"}
        sFieldNames = GetMappedFieldNames(sFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, sFieldNames)

    End Function

#End Region

#Region "FetchList"

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' Nothing becomes a default FilterArguments, which carries the deleted-date parameter. The
    ''' column aliases give the caller display headings. The order is whatever orderBySql the caller
    ''' supplies, and the one-argument overload supplies none.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim MainSql As String
        Dim FlatternSql As String
        Dim WhereSql As String

        With filterArgs
            Select Case .OptionalStringArgument
                Case ""
                    MainSql = "SELECT " & _
                        "[dbo].[FreshInsightsDataConfigurationType].FreshInsightsDataConfigurationTypeId AS [ID], " & _
                        "[dbo].[FreshInsightsDataConfigurationType].FreshInsightsDataConfigurationTypeCode AS [Code], " & _
                        "[dbo].[FreshInsightsDataConfigurationType].FreshInsightsDataConfigurationTypeDescription AS [Description], " & _
                        "[dbo].[FreshInsightsDataConfigurationType].DeletedDate AS [Deleted Date], " & _
                        "[dbo].[FreshInsightsDataConfigurationType].ConcurTimeStamp AS [Concur Time Stamp] " & _
                        "FROM [dbo].[FreshInsightsDataConfigurationType] "
                    FlatternSql = ""

                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
        End With

        WhereSql = CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, MainSql, WhereSql, orderBySql, FlatternSql)

    End Function

#End Region

#Region "Fetch DataSets..."

    ''' <summary>
    ''' Only AppServer and Insecure clients can fetch data sets; the direct path has no named
    ''' fetches and throws SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.AppServer, ClientTypeIndex.Insecure
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

#End Region

#Region "Perform Generic Operation..."

    ''' <summary>
    ''' Both overloads forward to the provider for AppServer and Insecure clients. On the direct
    ''' path they return False and put the reason in the ByRef message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.AppServer, ClientTypeIndex.Insecure
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.AppServer, ClientTypeIndex.Insecure
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
#End Region

#Region "List As..."

    ''' <summary>
    ''' Passes Nothing as the filter rather than a new FilterArguments, so this overload does not
    ''' add the constructor's default deleted-date parameter.
    ''' </summary>
    Public Function ListAsFreshInsightsDataConfigurationTypes() As List(Of FreshInsightsDataConfigurationType)
        Return Me.ListAsFreshInsightsDataConfigurationTypes(Nothing)
    End Function

    ''' <summary>
    ''' Performs the same load as the private FreshInsightsDataConfigurationTypes, but returns a
    ''' List instead of an IQueryable.
    ''' </summary>
    Private Function ListAsFreshInsightsDataConfigurationTypes(ByVal filterArgs As IFilterArguments) As List(Of FreshInsightsDataConfigurationType)

        Dim arr As New List(Of FreshInsightsDataConfigurationType)
        Dim dat As DataTable
        Dim oBusObject As FreshInsightsDataConfigurationType
        Const mainSql As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty
        Using oDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mainSql, orderBySql)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        For Each row As DataRow In dat.Rows
            oBusObject = New FreshInsightsDataConfigurationType(mSysArgs, mDbTransaction)
            oBusObject.OpenRecordByDataRow(row)
            arr.Add(oBusObject)
        Next

        Return arr

    End Function

#End Region

#Region "ByDeletedDate"

    ''' <summary>
    ''' Each ByDeletedDate helper starts from a FilterArguments that already carries the
    ''' constructor's default deleted-date parameter. It adds DeletedDate &gt;= value and hands the
    ''' filter to the matching general method.
    ''' </summary>
    Public Function FreshInsightsDataConfigurationTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of FreshInsightsDataConfigurationType)

        Dim oArg As New FilterArguments
        With oArg
            .DeletedDate(">=") = value
        End With
        Return Me.FreshInsightsDataConfigurationTypes(oArg)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim oArg As New FilterArguments
        With oArg
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsDataTable(oArg)

    End Function

    Public Function ListAsFreshInsightsDataConfigurationTypesByDeletedDate(ByVal value As DateTime) As List(Of FreshInsightsDataConfigurationType)

        Dim oArg As New FilterArguments
        With oArg
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsFreshInsightsDataConfigurationTypes(oArg)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim oArg As New FilterArguments
        With oArg
            .DeletedDate(">=") = value
        End With
        Return Me.FetchListForComboControl(oArg)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        Dim oArg As New FilterArguments
        With oArg
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(oArg)

    End Function

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' A typed filter builder for this table. Each property takes an optional comparison operator,
    ''' "=" by default, and its setter passes the column, DbType, value and operator to the base
    ''' SetFilter; for example, .Id("&lt;&gt;") = 7 filters on id not equal to 7. The getters return
    ''' the stored filter value or a default of 0, an empty string, DateTime.MinValue or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Table And Property Filter Parameters."

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.FreshInsightsDataConfigurationTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.FreshInsightsDataConfigurationTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FreshInsightsDataConfigurationTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.FreshInsightsDataConfigurationTypeCode, "")
            End Get
            Set(ByVal value As String)
                ' The code and description filters use DbType.AnsiString, while the save command
                ' binds the same columns as DbType.String.
                SetFilter(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.FreshInsightsDataConfigurationTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FreshInsightsDataConfigurationTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.FreshInsightsDataConfigurationTypeDescription, "")
            End Get
            Set(ByVal value As String)
                ' Uses DISPLAY_FIELDNAME as the column name, which holds the same text as
                ' FieldNames.FreshInsightsDataConfigurationTypeDescription.
                SetFilter(FreshInsightsDataConfigurationType.TABLE_NAME, FreshInsightsDataConfigurationType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Passes both ends of the range to the base SetDateRange for the DeletedDate column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Every new filter starts with the base's default DeletedDate parameter for this table;
        ''' the methods in this class call ClearFilterParameters before setting their own values.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(FreshInsightsDataConfigurationType.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Column names shared by the SQL text, the DataTable columns, the command parameters and the
    ''' filters. Id and FreshInsightsDataConfigurationTypeId hold the same name, so either can be
    ''' used.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "FreshInsightsDataConfigurationTypeId"

        Public Const FreshInsightsDataConfigurationTypeId As String = "FreshInsightsDataConfigurationTypeId"
        Public Const FreshInsightsDataConfigurationTypeCode As String = "FreshInsightsDataConfigurationTypeCode"
        Public Const FreshInsightsDataConfigurationTypeDescription As String = "FreshInsightsDataConfigurationTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column list read by GetOpenRecordSelect and by both object-list loaders. It names
        ''' the same six columns as ToArray and mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FreshInsightsDataConfigurationTypeId, FreshInsightsDataConfigurationTypeCode, FreshInsightsDataConfigurationTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreshInsightsDataConfigurationType]"

        ''' <summary>
        ''' The field list handed to InitDataRow and returned by GetFieldNames; its order matches
        ''' the DataTable columns.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return {FreshInsightsDataConfigurationTypeId, _
                FreshInsightsDataConfigurationTypeCode, _
                FreshInsightsDataConfigurationTypeDescription, _
                DeletedDate, _
                CreatedDateTime, _
                ConcurTimeStamp}

        End Function

    End Class

#End Region

#Region "Constructors..."

    Public Sub New()
        'A new instance of the class for DI purposes.
        MyBase.New()
    End Sub


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup, then sets the readable class name used in messages such as
    ''' DeleteRecord's and switches on UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

#End Region

#Region "GetOpenRecordSelect"

    Public Overrides Function GetOpenRecordSelect() As String

        Return FieldNames.OpenRecordSelect

    End Function

#End Region

#Region "RecordData..."

    ''' <summary>
    ''' The getter converts the row to a dictionary through the base helper. The setter creates a
    ''' row with NewData if none exists, copies the dictionary in, and then rebuilds the state the
    ''' row does not hold: OldId from the id, mbIsNew when the id is 0, and RecordIsDeleted when
    ''' DeletedDate is not the empty value. A dictionary with id 15 therefore loads as an existing
    ''' record that SaveRecord would update as row 15.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.FreshInsightsDataConfigurationTypeId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Data Table..."

    ''' <summary>
    ''' Defines the in-memory columns. The id defaults to 0, and the code and description default to
    ''' empty strings, so a new row reads as unsaved and fails validation until it is filled.
    ''' DeletedDate defaults to the empty-date value, which reads as active. CreatedDateTime has no
    ''' default and starts as DBNull, which its getter handles.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            Dim oColumn As DataColumn
            oColumn = New DataColumn(FieldNames.FreshInsightsDataConfigurationTypeId, GetType(System.Int32))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)

            oColumn = New DataColumn(FieldNames.FreshInsightsDataConfigurationTypeCode, GetType(System.String))
            oColumn.DefaultValue = ""
            .Columns.Add(oColumn)

            oColumn = New DataColumn(FreshInsightsDataConfigurationType.DISPLAY_FIELDNAME, GetType(System.String))
            oColumn.DefaultValue = ""
            .Columns.Add(oColumn)

            oColumn = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            oColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oColumn)

            oColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(oColumn)

            oColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            oColumn.DefaultValue = Nothing
            .Columns.Add(oColumn)

        End With

    End Sub

#End Region

End Class
