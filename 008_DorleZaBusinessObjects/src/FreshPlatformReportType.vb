' Maps one row of the FreshPlatformReportType table onto an in-memory DataRow (mDataRow), with
' typed properties that read and write its columns and a DataTable schema built in mDataTableInit.
' Save, delete and several list or fetch calls first check mSysArgs.ClientType: for Wcf and
' ClientLoopback they hand the whole operation to mSysArgs.DalvaVanProvider, and otherwise they
' build SQL against mDb inside mDbTransaction. The nested FilterArguments class collects column
' conditions that feed RecordExists, OpenRecord, RecordCount and the list queries, and FieldNames
' supplies the column names used throughout. A local save validates, checks for duplicates and
' checks the concurrency timestamp before it inserts or updates, then writes the new Id and
' timestamp back into the row. OldId, mbIsNew and RecordIsDeleted are shared state that AddNew,
' Clone, RecordData and SaveRecord keep in step.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Each instance holds a single record at a time. Opening, adding or reactivating replaces the row
''' in mDataRow, so one instance should not be used to edit two records at once. NewCommon sets the
''' friendly class name and turns on deleted-date handling for every constructor path.
''' </summary>
<DataContract()>
Public Class FreshPlatformReportType
    Inherits BaseBusinessClass
    'This file contains all the common business code for FreshPlatformReportType.

    Public Const DISPLAY_FIELDNAME As String = "FreshPlatformReportTypeDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, and used from there in the delete error message.
    ''' </summary>
    Public Const ClassNameToText As String = "Fresh Platform Report Type"
    Public Const TABLE_NAME As String = "[dbo].[FreshPlatformReportType]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added as a validation error against the timestamp field when IsTimeStampCurrent reports that
    ''' the stored row no longer matches the timestamp this instance loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by the local path of ListAsDataTable when OptionalStringArgument is empty. It is
    ''' passed with a WHERE string built from the filter arguments and with LIST_SQL_ORDER_BY, so
    ''' the result is sorted by description and the description column carries the spaced alias.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FreshPlatformReportTypeId, FreshPlatformReportTypeDescription As [Fresh Platform Report Type Description]" &
                                       " FROM [dbo].[FreshPlatformReportType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreshPlatformReportTypeDescription"
#Region "BaseBusinessClasSimpleCode"

    ''' <summary>
    ''' Returns the nested FilterArguments, so base-class code that builds filters generically gets
    ''' this table's column conditions and the default deleted-date parameter that its constructor
    ''' adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FreshPlatformReportType.FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. ID maps to the
    ''' key column FreshPlatformReportTypeId. The description, DeletedDate, CreatedDateTime and
    ''' ConcurTimeStamp properties share their column names. Any other member, such as
    ''' UniqueDescription, throws NotSupportedException, so filter expressions can reference only
    ''' these five properties.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name

            Case "ID"
                Return "FreshPlatformReportTypeId"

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
    ''' Return False to forbid connection to generic UI for this table.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function toString() As String
        ' Makes the object display as its description text in lists and debuggers, because
        ' UniqueDescription returns only that value.
        Return UniqueDescription()
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is empty when the check runs, so the result is exactly the description
            ' text. For example, a description of "Reject" gives "Reject" with no separator.
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(FreshPlatformReportTypeDescription)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember name the description column, while PrimaryKeyFieldName and
    ''' ValueMember name the Id column. Bound controls therefore show the description and carry the
    ''' integer key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Reading a DBNull key returns a boxed Integer 0, so callers that compare with 0 treat a
    ''' missing key the same as an unsaved record. Setting Nothing or DBNull stores DBNull in the
    ''' row. Any other value is stored unchanged and is not converted.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            End If
            Return mDataRow(FieldNames.Id)
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
                Exit Property
            End If
            mDataRow(FieldNames.Id) = Value
        End Set
    End Property

    ''' <summary>
    ''' The attributes declare a required value of at most 50 characters for UI and annotation
    ''' validation. ValidateRecord checks only for emptiness, so the length limit is left to
    ''' attribute-based validation or to the database.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FreshPlatformReportTypeDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property FreshPlatformReportTypeDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' VB Trim removes leading and trailing spaces and turns Nothing into "". For example,
            ' "  Inwards  " is stored as "Inwards", and an all-space value becomes "", which
            ' ValidateRecord then rejects as missing.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)
            ' An unset Date (Nothing) is stored as Constants.EmptyDateValue, the marker for "not
            ' deleted". RecordIsDeleted is then derived from the same comparison, so the flag and
            ' the column cannot disagree after a set.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so rows built elsewhere may hold
            ' DBNull, and the getter returns Nothing (Date.MinValue) for them. AddNew fills in Now
            ' locally, but the insert command does not write this column.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            End If
            Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A new, unsaved row returns Nothing here. After a successful save the value comes
            ' from the ConcurTimeStamp output parameter, and the next update sends it back so its
            ' WHERE clause can match it.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Resets the identity state before replacing the row. OldId 0 and mbIsNew True send the next
    ''' SaveRecord down the insert path. The row must be created before the created-time and
    ''' deleted-date columns are written into it.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column value of the loaded record but clears the key and marks the object as
    ''' new, so the next SaveRecord inserts a copy. The copied timestamp is ignored on insert
    ''' because that parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull gives False without a query. Any other value goes through CInt, so a non-numeric
    ''' string throws an InvalidCastException. The filter is cleared and then limited to Id equality
    ''' before the overload that takes filter arguments runs the check.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim FilterArguments As New FilterArguments
        With FilterArguments
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(FilterArguments)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Builds the destination row from a fresh instance so that it has the schema from
        ' mDataTableInit. The shared InitDataRow then copies the columns listed by
        ' FieldNames.ToArray into it.
        Dim destDr As DataRow = New FreshPlatformReportType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, destDr, FreshPlatformReportType.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FreshPlatformReportType.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0, so both Nothing and 0 return MissingParam without touching the
    ''' database. Any other value becomes an Id equality filter, and on success the loaded record
    ''' replaces this instance's row.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MissingParam, "Unable to open record where Id has not been specified.")
        End If
        Dim FilterArguments As New FilterArguments
        With FilterArguments
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(FilterArguments)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The argument is compared as given and is not trimmed. The property setter trims stored
    ''' values, so passing text with surrounding spaces may match nothing.
    ''' </summary>
    Public Function OpenRecordByFreshPlatformReportTypeDescription(ByVal freshPlatformReportTypeDescription As String) As Torvovia.Interfaces.IMethodResult
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .FreshPlatformReportTypeDescription("=") = freshPlatformReportTypeDescription
        End With
        Return Me.OpenRecordByFilterArguments(args)
    End Function

    Public Function RecordExistsForFreshPlatformReportTypeDescription(ByVal freshPlatformReportTypeDescription As String) As Boolean
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .FreshPlatformReportTypeDescription("=") = freshPlatformReportTypeDescription
        End With
        Return Me.RecordExists(args)
    End Function

    Public Overloads Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' The add or update action is chosen before any work, because a successful save sets mbIsNew
    ''' to False and the broadcast and audit need the original state.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim zalberexAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalberexAction = IObjectEvents.zalbeRexAction.ObjectAdded
        Else
            zalberexAction = IObjectEvents.zalbeRexAction.ObjectUpdated
        End If

        ' Wcf and ClientLoopback clients hand the whole save to DalvaVanProvider. The
        ' validation, duplicate check and timestamp check below run only on the
        ' direct-database path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.ClientLoopback
                ' The remote path returns Successful or Failed with the provider's error message.
                ' Events are broadcast only after the provider reports success, using the ID the
                ' object holds at that point.
                Dim methodResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then BroadCast(zalberexAction, Me.ID)
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select
        ' Cleared first, so that only a zero-row write during this call leaves ReOpenRequired set
        ' for the caller.
        ReOpenRequired = False
        ' Field checks and database checks add to the same list. Any error returns every collected
        ' error together, and nothing is written.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If
        ' Runs after validation, so an unchanged record that now clashes with another row's
        ' description still reports the error and is not reported as a successful save.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The update's WHERE clause includes both OldId and the loaded timestamp. If the row
            ' was deleted or changed by someone else, no row matches, the call returns
            ' RecordDeletedLockFailure and ReOpenRequired tells the caller to reload.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordDeletedLockFailure)
            Else
                If mbIsNew Then
                    ' For an insert, ReturnId holds the SCOPE_IDENTITY value selected in the same
                    ' batch, so the object learns its new key without a separate query.
                    mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                End If
                ' Stores the fresh timestamp read back by the command's trailing SELECT. Without
                ' this step the next update would send the old value and fail its concurrency
                ' check.
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                End If

                ' Audit runs while mbIsNew still reflects the original action. AcceptChanges marks
                ' the DataRow as unchanged. OldId is then set to the saved key so later updates
                ' and timestamp checks target this row, and mbIsNew is cleared last.
                SaveRecordAudit(zalberexAction)
                mDataRow.AcceptChanges()
                If broadCastEvents Then BroadCast(zalberexAction, Me.ID)
                OldId = Me.ID

                mbIsNew = False
                result.Result = IMethodResult.MethodResultStatus.Successful
            End If
        Catch ex As Exception
            ' Any failure becomes a failed result with the exception attached. The row changes are
            ' not accepted and mbIsNew keeps its value, so calling SaveRecord again repeats the
            ' same insert or update.
            result = New MethodResult("Error Saving Fresh Platform Report Type", ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The remote path passes everything to the provider. The local path needs parentId to convert
    ''' with CInt, otherwise an exception is thrown before any value is processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.ClientLoopback
                Dim methodResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select
        Dim newParentId As Integer = CInt(parentId)
        Dim FilterArguments As New FilterArguments
        With FilterArguments
            Dim Id As Integer
            ' For each checked Id with no matching record, this instance is reset with AddNew and
            ' saved without broadcasting. The first failing save is returned at once, later values
            ' are skipped, and earlier inserts stay in place.
            For i As Integer = 0 To checkedValues.Length - 1
                Id = CInt(checkedValues(i))
                .ClearFilterParameters()
                .Id("=") = Id
                If Not RecordExists(FilterArguments) Then
                    Me.AddNew()
                    Dim result = Me.SaveRecord(False)
                    If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then
                        Return result
                    End If
                End If
            Next
            ' Each unchecked Id that still exists is removed through
            ' DeleteRecordsByFilterArguments with EnforceDelete set. EnforceDelete stays True on
            ' this instance after the loop, which also changes how later DeleteRecord calls on it
            ' behave.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Id = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = Id
                If RecordExists(FilterArguments) Then
                    Me.EnforceDelete = True
                    Dim result = Me.DeleteRecordsByFilterArguments(FilterArguments, False, True)
                    If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The insert or update command is chosen by mbIsNew, while bIsInsert only sets the timestamp
    ''' parameter's direction. SaveRecord passes mbIsNew for both, which keeps the SQL and the
    ''' parameters consistent.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myCommand As DbCommand
        If mbIsNew Then
            myCommand = CreateInsertDbCommand(myDb)
        Else
            myCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
        Return myCommand
    End Function

    ''' <summary>
    ''' Writes only the description and DeletedDate. The Id is generated by the database, and the
    ''' same batch reads back SCOPE_IDENTITY and the new row's ConcurTimeStamp into output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("INSERT INTO [dbo].[FreshPlatformReportType](")
        mySQL.Append(DISPLAY_FIELDNAME)
        mySQL.Append(", " & FieldNames.DeletedDate)
        mySQL.Append(") VALUES(")
        mySQL.Append(" @" & DISPLAY_FIELDNAME)
        mySQL.Append(", @" & FieldNames.DeletedDate)
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" &
            FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[FreshPlatformReportType] WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySQL.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the shared SaveRecordUpdateSQLGet. The WHERE clause uses OldId, the
    ''' key as loaded, together with the current timestamp. The trailing SELECT copies WhereId into
    ''' ReturnId and reads the timestamp the update produced.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("UPDATE [dbo].[FreshPlatformReportType] SET ")
        mySQL.Append(SaveRecordUpdateSQLGet())
        mySQL.Append(" WHERE " & FieldNames.Id & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySQL.Append("; SELECT @ReturnId=@WhereId, @" &
            FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[FreshPlatformReportType] WHERE " & FieldNames.Id & "=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(mySQL.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must match the @-names in the insert and update SQL. The timestamp
        ' parameter is added through SqlParameter, so the command must be a SqlCommand; DirectCast
        ' throws otherwise.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, FreshPlatformReportTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        Dim parmConcurTimeStamp As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        ' On insert there is no timestamp yet, so the parameter is output-only. On update it is
        ' InputOutput: it carries the loaded value into the WHERE comparison and returns the new
        ' value.
        If bIsInsert Then
            parmConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            parmConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parmConcurTimeStamp.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only the emptiness of the trimmed description is checked here. Database-dependent checks are
    ''' kept separate in ValidateRecordUsingDatabase, which SaveRecord calls afterward.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(FreshPlatformReportTypeDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Counts rows with the same description and a different Id. A new record has Id 0, so it is
    ''' compared against all rows. The message tells users that a deleted row can cause the clash.
    ''' The timestamp check is added to the same error list.
    ''' </summary>
    Overridable Protected Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .FreshPlatformReportTypeDescription("=") = FreshPlatformReportTypeDescription
            .Id("<>") = Me.ID
        End With
        If Me.RecordCount(args) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FreshPlatformReportTypeDescription,
                "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Filters on OldId and the loaded timestamp, so the check applies to the row as it was opened,
    ''' even if ID has since been changed in memory.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(args)
    End Function

    ''' <summary>
    ''' Equals(0) matches only a boxed Integer zero. For example, a Long 0 or the string "0" passes
    ''' this check and reaches the later CInt and open steps.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MissingParam, "Unable to delete " & ClassNameAsWords & " & record where " & "FreshPlatformReportTypeId" & " has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.ClientLoopback
                Dim methodResult As IMethodResult = New MethodResult()
                ' The remote path passes EnforceDelete and ignoreWarnings to the provider and
                ' broadcasts the deletion only if the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then BroadCast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select
        Try
            Dim result As IMethodResult
            ' Loads the target record into this instance, replacing any row it held. The next line
            ' returns success without deleting when the record already has a DeletedDate earlier
            ' than the server date and EnforceDelete is off.
            result = Me.OpenRecord(value)
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
            ' The steps run in a fixed order: permission check, child deletion, then the table
            ' command built by CreateDeleteDbCommand for this Id. Any non-successful step returns
            ' its result before the table command runs.
            result = Me.DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
            Dim FilterArguments As New FilterArguments
            With FilterArguments
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(FilterArguments)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With
            ' The affected row count of the delete command is not checked. The flag, audit and
            ' broadcast follow whenever the command runs without throwing.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then BroadCast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' A SqlException with this Number gets its message from
            ' CreateForeignKeyConstraintErrorMessage. Every other failure gets the generic
            ' delete message.
            If (TypeOf ex Is SqlClient.SqlException) AndAlso (CType(ex, SqlClient.SqlException).Number = 547) Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Fresh Platform Report Type' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The local result starts as MissingParam with no messages, so unless the new result already
    ''' carries a message, the local path ends as Successful. Remote refusal is reported as
    ''' MissingParam, not Failed, carrying the provider's error and warning text.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.MissingParam)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.ClientLoopback
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.MissingParam
                End If
                Return methodResult
        End Select
        Dim ClassFriendlyNameLc As String = ClassNameAsWords
        If Len(methodResult.ErrorMessage) > 0 Then Return methodResult
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        If Len(methodResult.WarningMessage) > 0 Then Return methodResult
        methodResult.Result = IMethodResult.MethodResultStatus.Successful
        Return methodResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs only, without mDbTransaction.
        Return DeleteRecordsByIds(New FreshPlatformReportType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments whose only condition is the default deleted-date parameter
    ''' added by its constructor. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim FilterArguments As New FilterArguments
        Return DeleteRecordsByFilterArguments(FilterArguments, False, False)
    End Function

    ''' <summary>
    ''' This type deletes no dependent records, so DeleteRecord's child step always succeeds.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Fresh Platform Report Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim FilterArguments As New FilterArguments
        If EnforceDelete Then FilterArguments.ClearFilterParameters()
        Return FilterArguments
    End Function

    ''' <summary>
    ''' Works on a separate instance inside the same transaction, so this object's row is not
    ''' changed. The child reactivation date is one minute before the recorded deletion. For
    ''' example, a record deleted at 10:30 passes 10:29. A failed open or save throws
    ''' ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim targetObject As New FreshPlatformReportType(mSysArgs, mDbTransaction)
        Dim Result = targetObject.OpenRecord(value)
        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(Result.ErrorMessage)
        Dim reActivationDate = targetObject.DeletedDate().AddMinutes(-1)
        targetObject.DeletedDate = Constants.EmptyDateValue
        Result = targetObject.SaveRecord()
        If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(Result.ErrorMessage)
        ReActivateChildRecords(value, reActivationDate)
    End Sub

    ''' <summary>
    ''' No dependent records exist to reactivate, so this is a no-op.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region "ListByFilterArguments Objects"

    ''' <summary>
    ''' Always queries the database directly, with no client-type check. It uses OpenRecordSelect
    ''' with no ORDER BY and loads each row into its own instance that shares this object's
    ''' transaction.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of FreshPlatformReportType)
        Dim list As New List(Of FreshPlatformReportType)
        Dim datTable As DataTable
        Dim obj As FreshPlatformReportType
        Dim listSQL As String = FieldNames.OpenRecordSelect
        Dim listSQLOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction,
                                                            filterArgs, listSQL, listSQLOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        With datTable
            For Each objRow As DataRow In datTable.Rows
                obj = New FreshPlatformReportType(mSysArgs, mDbTransaction)
                obj.OpenRecordByDataRow(objRow)
                list.Add(obj)
            Next
        End With
        Return list
    End Function

    ''' <summary>
    ''' Retrieve a list of Fresh Platform Report Types which match the filter specified.
    ''' </summary>
    ''' <returns>A queryable list of Fresh Platform Report Types</returns>
    Public Function FreshPlatformReportTypes() As IQueryable(Of FreshPlatformReportType)
        ' Passes a new FilterArguments, so the list carries the default deleted-date parameter
        ' from that constructor.
        Return Me.FreshPlatformReportTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' All matching rows are loaded before AsQueryable wraps the array, so later LINQ operators run
    ''' in memory and are not translated to SQL.
    ''' </summary>
    Private Function FreshPlatformReportTypes(filterArgs As IFilterArguments) As IQueryable(Of FreshPlatformReportType)
        Dim list As New List(Of FreshPlatformReportType)
        Dim datTable As DataTable
        Dim obj As FreshPlatformReportType
        Dim listSQL As String = FieldNames.OpenRecordSelect
        Dim listSQLOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction,
                                                            filterArgs, listSQL, listSQLOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        With datTable
            For Each objRow As DataRow In datTable.Rows
                obj = New FreshPlatformReportType(mSysArgs, mDbTransaction)
                obj.OpenRecordByDataRow(objRow)
                list.Add(obj)
            Next
        End With
        Return list.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FreshPlatformReportType.FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' accepted, and VB treats Nothing as equal to "", so Nothing also matches. Any other value
    ''' throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim listSQL, listSQLOrderBy, listSQLGroupBy As String
        Dim datTable As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.ClientLoopback
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                Return datTable
        End Select
        Dim optionalStringArgument As String = filterArgs.OptionalStringArgument
        Select Case optionalStringArgument
            Case ""
                listSQL = LIST_SQL
                listSQLOrderBy = LIST_SQL_ORDER_BY
                listSQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim listSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                                            listSQL,
                                                            listSQLWhere, listSQLOrderBy, listSQLGroupBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FreshPlatformReportType.FilterArguments)
    End Function

    ''' <summary>
    ''' Has no client-type branch, so the query is always built locally. The columns are aliased ID
    ''' and Description and sorted by description ascending; the empty order-by set first is
    ''' replaced before use.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim listSQL, listSQLOrderBy As String
        Dim listSQLWhere As String
        Dim listSQLGroupBy As String
        Dim optionalStringArgument As String = filterArgs.OptionalStringArgument
        Select Case optionalStringArgument
            Case ""
                listSQLGroupBy = ""
                listSQLOrderBy = ""
                listSQL = ("SELECT " & " [dbo].[FreshPlatformReportType].FreshPlatformReportTypeId As [ID], [dbo].[FreshPlatformReportType].FreshPlatformReportTypeDescription AS [Description]" & " FROM [dbo].[FreshPlatformReportType]")
                listSQLOrderBy = (" ORDER BY" & " [dbo].[FreshPlatformReportType].FreshPlatformReportTypeDescription ASC")
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        listSQLWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, listSQL, listSQLWhere, listSQLOrderBy, listSQLGroupBy)
    End Function

    ''' <summary>
    ''' Description is the only field that must be unique. It is passed through GetMappedFieldNames
    ''' so that the names match the columns of the supplied DataTable.
    ''' </summary>
    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = {"FreshPlatformReportTypeDescription"}
        uniqueFields = MyBase.GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Return Me.FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments, which includes the default
    ''' deleted-date parameter. The caller's orderBySql is passed through unchanged, and the
    ''' single-argument overload passes an empty string, so that call has no ORDER BY.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FreshPlatformReportType.FilterArguments
        Dim listSQL, listSQLOrderBy, listSQLGroupBy, listSQLWhere As String
        Dim optionalStringArgument As String = filterArgs.OptionalStringArgument
        Select Case optionalStringArgument
            Case ""
                listSQL = ("SELECT" & " [dbo].[FreshPlatformReportType].FreshPlatformReportTypeId AS [ID], [dbo].[FreshPlatformReportType].FreshPlatformReportTypeDescription AS [Description], [dbo].[FreshPlatformReportType].DeletedDate AS [Deleted Date], [dbo].[FreshPlatformReportType].ConcurTimeStamp AS [Concur Time Stamp]" & " FROM [dbo].[FreshPlatformReportType] ")
                listSQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        listSQLWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, listSQL, listSQLWhere, orderBySql, listSQLGroupBy)
    End Function

    ''' <summary>
    ''' Remote clients delegate to the provider. Locally no fetch names are defined, so every name
    ''' throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.ClientLoopback
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " &
                                          Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Remote clients delegate to the provider. Locally no method names are handled, so the call
    ''' always returns False with errmsg naming the method and type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.ClientLoopback
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same pattern as the string overload: remote delegation, otherwise False with an explanatory
    ''' errMsg for any fetch name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.ClientLoopback
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsFreshPlatformReportTypes() As List(Of FreshPlatformReportType)
        ' Passes Nothing to the filtered overload instead of a new FilterArguments, so unlike
        ' FreshPlatformReportTypes() this call does not add the default deleted-date parameter.
        Return ListAsFreshPlatformReportTypes(Nothing)
    End Function

    Private Function ListAsFreshPlatformReportTypes(filterArgs As IFilterArguments) As List(Of FreshPlatformReportType)
        Dim list As New List(Of FreshPlatformReportType)
        Dim datTable As DataTable
        Dim obj As FreshPlatformReportType
        Dim listSQL As String = FreshPlatformReportType.FieldNames.OpenRecordSelect
        Dim listSQLOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction,
                                                            filterArgs, listSQL, listSQLOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        With datTable
            For Each objRow As DataRow In datTable.Rows
                obj = New FreshPlatformReportType(mSysArgs, mDbTransaction)
                obj.OpenRecordByDataRow(objRow)
                list.Add(obj)
            Next
        End With
        Return list
    End Function

    ''' <summary>
    ''' Return List of records of type FreshPlatformReportType with the properties specified.
    ''' </summary>
    ''' <param name="filterArgs">Specify any filter parameters.</param>
    ''' <param name="propertyList">Specify property names from FreshPlatformReportType class.</param>
    ''' <returns>List of FreshPlatformReportType objects.</returns>
    Public Function ListAsFreshPlatformReportTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of FreshPlatformReportType)
        Dim list As New List(Of FreshPlatformReportType)
        Dim datTable As DataTable
        ' The base result is cast with CType, which throws if the base returns something other
        ' than a DataTable. Each instance is loaded from a row that contains only the requested
        ' properties' columns.
        datTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim obj As FreshPlatformReportType
        With datTable
            For Each objRow As DataRow In datTable.Rows
                obj = New FreshPlatformReportType(mSysArgs, mDbTransaction)
                obj.OpenRecordByDataRow(objRow)
                list.Add(obj)
            Next
        End With
        Return list
    End Function

    ''' <summary>
    ''' Return records of type FreshPlatformReportType deleted on or after the date specified.
    ''' </summary>
    ''' <param name="value">The earliest deleted date.</param>
    ''' <returns>Queryable list of FreshPlatformReportType objects.</returns>
    Public Function FreshPlatformReportTypesByDeletedDate(value As Date) As IQueryable(Of FreshPlatformReportType)

        ' Adds a DeletedDate >= condition on top of the constructor's default parameter. For
        ' example, passing the first of a month returns records deleted on or after that date.
        Dim filterArgs As New FreshPlatformReportType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FreshPlatformReportTypes(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        ' Same DeletedDate >= filter as above, returned as a DataTable through ListAsDataTable,
        ' which also applies its client-type and OptionalStringArgument rules.
        Dim filterArgs As New FreshPlatformReportType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsFreshPlatformReportTypesByDeletedDate(value As Date) As List(Of FreshPlatformReportType)

        ' Same DeletedDate >= filter, loaded through the private list overload as fully loaded
        ' instances.
        Dim filterArgs As New FreshPlatformReportType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsFreshPlatformReportTypes(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        ' Same DeletedDate >= filter, returned in the ID and Description combo layout sorted by
        ' description.
        Dim filterArgs As New FreshPlatformReportType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer

        ' Same DeletedDate >= filter, returning only the count of matching rows.
        Dim filterArgs As New FreshPlatformReportType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)

    End Function

#End Region

#Region "Class BaseBusinessClass Contractor Functions"

    ''' <summary>
    ''' Recommend using New(ByVal transaction As DbTransaction) instead of this version.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Recommend using New(sysArgs As ISystemArguments, ByVal transaction As DbTransaction) instead of this version.
    ''' </summary>
    ''' <param name="sysArgs">system arguments</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Create an instance bound to a database transaction.
    ''' </summary>
    ''' <param name="transaction">Database transaction object.</param>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Create an instance bound to the system arguments and a database transaction.
    ''' </summary>
    ''' <param name="sysArgs">system arguments</param>
    ''' <param name="transaction">Database transaction object.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The base initialisation runs first, then the friendly name and deleted-date support are set.
    ''' UsesDeletedDate is turned on so that deleted-date handling applies to this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub


#End Region

#Region "BaseBusinessClassSimpleCode"

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' The getter converts the row into a key and value dictionary for transfer. The setter
            ' reverses this and then recomputes the identity state from the loaded values.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created if none exists. OldId takes the loaded ID, mbIsNew is True only
            ' when the Id column is 0, and RecordIsDeleted follows DeletedDate. For example, a
            ' dictionary with Id 12 gives OldId 12 and the update path on the next save.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' The column defaults determine a new row's state: Id 0 means unsaved, "" means no description
    ''' and EmptyDateValue means not deleted. CreatedDateTime has no default and stays DBNull until
    ''' it is set, which is why its getter checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.Id, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
        End With
    End Sub


    ''' <summary>
    ''' Each property setter records one condition keyed by table and column, with a database type
    ''' and a comparison operator. Each getter returns the stored value or a fallback. The
    ''' constructor adds a default deleted-date parameter to every new instance.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator argument applies only when setting. For example, .Id("&lt;&gt;") = 5 adds
        ''' an Id-not-equal-to-5 condition, as the duplicate check does. The getter ignores the
        ''' operator and returns 0 when no value is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(FreshPlatformReportType.TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(FreshPlatformReportType.TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FreshPlatformReportTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(FreshPlatformReportType.TABLE_NAME, FieldNames.FreshPlatformReportTypeDescription, "")
            End Get
            Set(ByVal value As String)
                ' The description condition is sent as DbType.AnsiString, and the getter returns
                ' "" when no value is set.
                MyBase.SetFilter(FreshPlatformReportType.TABLE_NAME, FieldNames.FreshPlatformReportTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(FreshPlatformReportType.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(FreshPlatformReportType.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through the shared SetDateRange instead of a
        ''' single-operator comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(FreshPlatformReportType.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(FreshPlatformReportType.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(FreshPlatformReportType.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to condition on CreatedDateTime in the same way.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(FreshPlatformReportType.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(FreshPlatformReportType.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Sent as DbType.Binary. IsTimeStampCurrent uses this with an equality operator
                ' alongside the Id condition.
                MyBase.SetFilter(FreshPlatformReportType.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Runs for every new filter, so each query built from one carries the deleted-date
            ' default unless ClearFilterParameters or later conditions change it.
            MyBase.AddDefaultDeletedDateParameter(FreshPlatformReportType.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Id and FreshPlatformReportTypeId name the same column. OpenRecordSelect lists the columns in
    ''' the same order as ToArray, which InitDataRow and GetFieldNames rely on for the full field
    ''' set.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "FreshPlatformReportTypeId"
        Public Const FreshPlatformReportTypeId As String = "FreshPlatformReportTypeId"
        Public Const FreshPlatformReportTypeDescription As String = "FreshPlatformReportTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  FreshPlatformReportTypeId, FreshPlatformReportTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreshPlatformReportType]"

        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.FreshPlatformReportTypeId,
            FieldNames.FreshPlatformReportTypeDescription,
            FieldNames.DeletedDate,
            FieldNames.CreatedDateTime,
            FieldNames.ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' Members take the implicit values 0, 1 and 2 in declaration order, with Undefined as 0.
    ''' </summary>
    Public Enum FreshPlatformReportTypeIndex
        Undefined
        RejectAnalysis
        InwardsReceipt
    End Enum


#End Region

End Class
