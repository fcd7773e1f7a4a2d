Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Text
<DataContract()> _
Public Class FacilityDespatchEdiReportFormat
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This constant is both the display member and the FacilityId column name used in SQL, the
    ''' data row and filters. Changing it changes all of them.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME as string = "FacilityId"
    Public Const ClassNameToText As String = "Facility Despatch Edi Report Format"
    Public Shadows Const TABLE_NAME As String = "[dbo].[FacilityDespatchEDIReportFormat]"

#Region "Fields"
    Private _facility as Facility
    Public SkipDbUniquesness As Boolean
#End Region

    ''' <summary>
    ''' This record has been modified by another user.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' FacilityId is returned under the column name [Facility], but it holds the id, not the
    ''' facility's description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FacilityDespatchEDIReportFormatId, FacilityId As [Facility], DespatchEDIReportFormatId FROM [dbo].[FacilityDespatchEDIReportFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FacilityId"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Get the database field name corrsponding to a class property
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        ' Maps a property to its column for filter expressions. Any other property, such as
        ' Facility, throws NotSupportedException.
        Select Case m.Name
            Case "ID"
                Return "FacilityDespatchEDIReportFormatId"

            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME

            Case "DespatchEdiReportFormatId"
                Return "DespatchEDIReportFormatId"

            Case "DeletedDate"
                Return "DeletedDate"

            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

            Case Else
                Throw New NotSupportedException(String.Concat("Using the property '", m.Name, "' in filter expressions is not supported."))
        End Select

    End Function

    '''<summary>
    ''' Check wether to auto generate delete/edit/insert from generic UI
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' False keeps the generic UI from building insert, edit and delete screens for this
            ' table.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Display a single line description of this instance
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>For some objects it may be useful to make this customised. For eaxmple in ClassName object</remarks>
    Public Overrides Overloads Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Return a unique string which makes it clear which instance of the object is referred to.
    ''' </summary>
    ''' <remarks>Used to display unique record being referred to in delete confirm etc</remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The description is the facility id alone, e.g. "12" for FacilityId 12, so every link
            ' of one facility shows the same text.
            Dim sbDesc As StringBuilder = New StringBuilder()
            If (sbDesc.Length > 0) Then sbDesc.Append(", ")
            sbDesc.Append(Me.FacilityId.ToString)

            Return sbDesc.ToString()

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FacilityDespatchEDIReportFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FacilityDespatchEDIReportFormatId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Get/Set the primary key of the current record
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' An unsaved row reads as 0, the same value OpenRecord and DeleteRecord reject as not
            ' specified.
            If IsDBNull(mDataRow("FacilityDespatchEDIReportFormatId")) Then Return 0 'FacilityDespatchEdiReportFormatId
            Return mDataRow("FacilityDespatchEDIReportFormatId")
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("FacilityDespatchEDIReportFormatId") = DBNull.Value
            Else
                mDataRow("FacilityDespatchEDIReportFormatId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get/Set the Facility
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "FacilityId"), _
     DisplayName("Facility"), _
     DataAnnotations.Required(ErrorMessage:="Facility is required"), _
     UIHint("DDLFacilitys"), _
     RadListFilter(True, 0)> _
    Public Property FacilityId() As Integer '
        Get
            ' A DBNull in this column would fail the Integer conversion. The column default of -1
            ' keeps new rows from holding DBNull.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Get the Facility
    ''' </summary>
    Public ReadOnly Property Facility() As Facility '
        Get
            ' The linked Facility is cached and only reloaded when FacilityId no longer matches
            ' the cached record's ID.
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CType(.ID, Integer) <> FacilityId Then
                    ' -1 is the column default for FacilityId (see mDataTableInit). A link with no
                    ' facility chosen returns a blank new Facility instead of a lookup.
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(FacilityId)
                        If Not (result.Result = IMethodResult.MethodResultStatus.Success) Then
                            ' The cache is cleared before throwing, so the next call retries the
                            ' load instead of returning the old record.
                            _facility = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", result.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    ''' <summary>
    ''' Get/Set the Despatch EDIReport Format
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DespatchEDIReportFormatId"), _
     DisplayName("Despatch EDIReport Format"), _
     DataAnnotations.Required(ErrorMessage:="Despatch EDIReport Format is required")> _
    Public Property DespatchEdiReportFormatId() As Integer '
        Get
            Return mDataRow("DespatchEDIReportFormatId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("DespatchEDIReportFormatId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Get/Set the Deleted Date
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate"), _
     DisplayName("Deleted Date"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime '
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            'If deleted date is set to 'zero date' then treat it as the empty date value
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' RecordIsDeleted follows the value: any date other than Constants.EmptyDateValue
            ' marks the record as deleted.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Get the Created Date Time
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
     DisplayName("Created Date Time"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime '
        Get
            ' A row never read from the database has no created time and reports Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue 'CreatedDateTime
            Return mDataRow("CreatedDateTime")
        End Get
    End Property


    ''' <summary>
    ''' Get the Concur Time Stamp
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), _
     DisplayName("Concur Time Stamp"), _
     UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0 'OldId = 0 as has never been saved to DB. When record is saved then OldId will be set to Id (primary key value)
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Set from the local clock. See CreateInsertDbCommand for which columns the insert writes.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Take the data for the current record and treat as a new unsaved record.
    ''' </summary>
    ''' <remarks>A call to this method is normally followed by a call to the save method to save the data as a new record.</remarks>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0 'OldId = 0 as has never been saved to DB. When record is saved then OldId will be set to Id (primary key value)
        ' Only the key is reset. Facility, format, dates and timestamp are kept and saved as a new
        ' row on the next SaveRecord.
        mDataRow("FacilityDespatchEDIReportFormatId") = 0 'primary key
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no key, so no record can match.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A new row from a fresh instance's table supplies the column defaults set in
        ' mDataTableInit.
        Dim templateRow As DataRow = (New FacilityDespatchEdiReportFormat(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, templateRow, FacilityDespatchEdiReportFormat.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Get Id by Code.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FacilityDespatchEdiReportFormat.FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Nothing converts to 0 and is rejected here too. A value CType cannot turn into an
        ' Integer throws.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        'create and init filter args then call version which takes filter arguments.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = value
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult()
        Dim zalberexAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        'Raise an event to indicate that the data has changed
        If (mbIsNew) Then
            zalberexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.NEW_RECORD_INSERTED
        Else
            zalberexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.EXISTING_RECORD_UPDATED
        End If

        ' Host and web service clients hand the whole save to DalvaVanProvider. The local
        ' validation and SQL below are skipped on that path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Host, ISystemArguments.ClientTypeIndex.WebService
                Dim hostResult As New MethodResult()
                With hostResult
                    If (mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage)) Then
                        ' Events are broadcast only after the provider reports a successful save.
                        If (broadCastEvents) Then Broadcast(zalberexAction, Me.ID)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                End With
                Return hostResult

        End Select

        ReOpenRequired = False
        ' Validation runs before the change check, so a stale timestamp is reported even when
        ' nothing in the row changed.
        Dim errs As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errs)
        If (errs.Count > 0) Then Return New MethodResult(errs) 'validate record against passed record data. ie stuff that can be done without knowledge of any existing record data.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success) 'no need to save
        Try
            Dim sqlCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the concurrency WHERE of the update matched nothing. The
            ' caller must reopen the record before saving again.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.TimeOut) 'record has been deleted by someone else / changed without your knowledge
            End If
            If mbIsNew Then
                ' Only an insert gets a new key; an update keeps its existing ID.
                mDataRow("FacilityDespatchEDIReportFormatId") = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId")) 'primary key
            End If
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp") 'set to value from DB, just in case any DB trigger updated it
            SaveRecordAudit(zalberexAction)
            mDataRow.AcceptChanges()  'Resets flag in dataRow to indicate changes have been saved to db
            If broadCastEvents Then Broadcast(zalberexAction, ID)

            ' From here on, updates target this row through OldId (see CreateUpdateDbCommand).
            OldId = ID 'When record is saved then OldId is set to Id (primary key value)
            mbIsNew = False 'saved straight back to DB so now not a new unsaved record.
            result.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Exceptions come back as a failed result rather than being thrown, so callers must
            ' check Result.
            result = New MethodResult("Error Saving Facility Despatch Edi Report Format", ex)
        End Try
        Return result
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                                  ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' Host and web service clients hand the checked-list sync to DalvaVanProvider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Host, ISystemArguments.ClientTypeIndex.WebService
                Dim hostResult As New MethodResult()
                With hostResult
                    If (mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId,
                                                                           checkedValues, unCheckedValues, optionalArgument, .ErrorMessage)) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                End With
                Return hostResult
            Case Else
        End Select
        'create and init filter args then call version which takes filter arguments.
        Dim parentIDCast As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            'Add all the checked Items
            For i As Integer = 0 To checkedValues.Length - 1
                Dim checkedValueCast As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                .FacilityId = parentIDCast
                .DespatchEdiReportFormatId = checkedValueCast
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Me.FacilityId = parentIDCast
                    Me.DespatchEdiReportFormatId = checkedValueCast
                    Dim res As IMethodResult = SaveRecord(False)
                    If res.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return res
                    End If
                End If
            Next
            'remove all the unchecked Items
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim uncCheckedValuesCast As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .FacilityId = parentIDCast
                .DespatchEdiReportFormatId = uncCheckedValuesCast
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim res As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If res.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return res
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbInsert As StringBuilder = New StringBuilder()
        sbInsert.Append("INSERT INTO [dbo].[FacilityDespatchEDIReportFormat](")
        sbInsert.Append(DISPLAY_FIELDNAME) ', @FacilityId
        sbInsert.Append(", DespatchEDIReportFormatId") ', @DespatchEDIReportFormatId
        ' CreatedDateTime is not in the column list, so the value AddNew puts in the data row is
        ' not written by this insert.
        sbInsert.Append(", DeletedDate") ', @DeletedDate
        sbInsert.Append(") VALUES(")
        sbInsert.Append(" @FacilityId")
        sbInsert.Append(", @DespatchEDIReportFormatId")
        sbInsert.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope. The new key
        ' and the database-set timestamp come back through the ReturnId and ConcurTimeStamp output
        ' parameters.
        sbInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FacilityDespatchEDIReportFormat] WHERE FacilityDespatchEDIReportFormatId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbInsert.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbUpdate As StringBuilder = New StringBuilder()
        sbUpdate.Append("UPDATE [dbo].[FacilityDespatchEDIReportFormat] SET ")
        sbUpdate.Append(SaveRecordUpdateSQLGet())
        ' The timestamp in the WHERE makes the update hit zero rows when another user saved the
        ' row since it was read, or when the row is gone.
        sbUpdate.Append(" WHERE FacilityDespatchEDIReportFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp") 'primary key
        sbUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FacilityDespatchEDIReportFormat] WHERE FacilityDespatchEDIReportFormatId=@WhereId") 'primary key
        Dim result As DbCommand = myDb.GetSqlStringCommand(sbUpdate.ToString)
        ' The update targets OldId, the key the row was loaded or last saved under, not the
        ' current ID value.
        myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId) 'primary key
        Return result
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, FacilityId) 'Facility
        myDb.AddInParameter(myDbCommand, "DespatchEDIReportFormatId", DbType.Int32, DespatchEdiReportFormatId) 'Despatch EDIReport Format
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate) 'Deleted Date
        ' The cast needs the Database to hand back a SqlCommand; any other command type throws
        ' InvalidCastException here. On insert the timestamp is output only. On update it also
        ' carries the current value for the WHERE check.
        Dim sqlParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            sqlParameter.Direction = ParameterDirection.Output
        Else
            sqlParameter.Direction = ParameterDirection.InputOutput
            sqlParameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4) 'primary key
    End Sub

    ''' <summary>
    ''' Validate that the data for this record satisifes database requirements such as (eg values in mandatory columns, in range...).
    ''' </summary>
    ''' <returns>Result of validation. If Valid then .Result = ValidateRecordResult.ValidateResult.Valid</returns>
    ''' <remarks>Also called by UI (eg Torvovia.BackOffice) as a pre-save check.</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errs As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If Me.FacilityId <= 0 Then errs.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Facility must be specified."))
        If Me.DespatchEdiReportFormatId = 0 Then errs.Add(New ValidateRecordResult("DespatchEDIReportFormatId", "Despatch EDIReport Format must be specified."))

        Return errs
    End Function

    ''' <summary>
    ''' Validates based on values within the db
    ''' </summary>
    ''' <param name="errors"></param>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Adds the concurrency message when the stored timestamp no longer matches. SaveRecord
        ' then returns before running any SQL.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub


    ''' <summary>
    ''' Check that the concurrency time stamp (for dealing with user concurrent access) held in this instance is current and has not been changed by another user
    ''' </summary>
    ''' <returns>True if the concurrency timestamp is still current.</returns>
    ''' <remarks>if objectHasBeenChanged, it is opened before the pending update is made (so "ConcurTimeStamp" has the original database value)</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Uses OldId, the key the row was read under, together with the timestamp held in this
            ' instance.
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals only matches a boxed Integer 0. A Long 0 or the string "0" passes this check, and
        ' Nothing throws.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, String.Concat("Unable to delete ", Me.ClassNameAsWords, " & record where FacilityDespatchEDIReportFormatId has not been specified."))

        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Host, ISystemArguments.ClientTypeIndex.WebService
                result = New MethodResult()
                With result
                    If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage)) Then
                        If (broadCastEvents) Then Me.Broadcast(IObjectEvents.zalbeRexAction.EXISTING_RECORD_DELETED, value)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                End With
                Return result
        End Select

        Try
            result = OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            'if "Delete" means 'mark the record as being deleted" then if the record has already been deleted then just
            '...return with success (nothing more to do)
            If Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                '...return with success (nothing more to do)
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            'Check that any constraints / business rules are satisfied
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            'Before deleting the record, call a function to delete any tables which contain data which is meaningless if the parent record has been deleted.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            'Delete this record
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = value 'primary key
                Using sbDeleteCommand As DbCommand = (CreateDeleteDbCommand(filterArgs))
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sbDeleteCommand)
                End Using
            End With

            'Flag this instance as being deleted to avoid any action being taken.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.EXISTING_RECORD_DELETED, value)
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            'typical error messaage thrown here is (from exception k property)
            'The DELETE statement conflicted with the REFERENCE constraint "FK_InvoiceSend_EmailContact". The conflict occurred in database "fpmp", table "dbo.InvoiceSend", column 'EmailContactId'.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult(String.Concat("Error Deleting '", ClassNameToText, "' Record: ", ex.Message), ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' if deletedDate field then check timestamp if delete is to be actioned and return failed if timestamp does not match
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Host, ISystemArguments.ClientTypeIndex.WebService
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

        End Select

        Dim sDescription As String = ClassNameAsWords
        ' An error message always fails. With ignoreWarnings set, a warning alone no longer blocks
        ' the delete.
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        End If
        result.Result = IMethodResult.MethodResultStatus.Success
        Return result
    End Function

    ''' <summary>
    ''' Overriding version specific to tables which contain child tables as illustrated below.
    ''' </summary>
    ''' <param name="ids">An array of Ids for the table which have been deleted.</param>
    ''' <remarks>'Where a table contains reference tables then this method bulk deletes records that are linked to
    ''' reference tables that have recently been marked as deleted. It then recursively calls itself to delete
    ''' from other tables that have just been affected by an update marked for deletion</remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built without the current transaction.
        Return DeleteRecordsByIds(New FacilityDespatchEdiReportFormat(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        ' A fresh FilterArguments still carries the default deleted-date parameter from its
        ' constructor, so no facility or format limits this delete.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' No child tables hang off this record, so there is nothing to delete first.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Facility Despatch Edi Report Format", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim result As FilterArguments = New FilterArguments()
        ' Filter parameters are only cleared under EnforceDelete. Otherwise the constructor's
        ' default deleted-date parameter stays in the filter.
        If EnforceDelete Then
            result.ClearFilterParameters()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Delete Record By Facility Id.
    ''' </summary>
    ''' <param name="value">Required value</param>
    ''' <returns></returns>
    ''' <remarks>autogenerated, modify as required</remarks>
    Public Function DeleteRecordsByFacilityId(value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId = value 'Facility
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim object1 As FacilityDespatchEdiReportFormat = New FacilityDespatchEdiReportFormat(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = object1.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' The lower bound handed to ReActivateChildRecords is one minute before the stored deleted
        ' date. For example, a record deleted at 10:30 passes 10:29.
        Dim originalDeletedDate As DateTime = object1.DeletedDate.AddMinutes(-1)
        object1.DeletedDate = Constants.EmptyDateValue 'blank deleted date
        result = object1.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' This table has no child records, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub


    ''' <summary>
    ''' Get a collection of all the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    ''' <returns></returns>
    Public Function FacilityDespatchEdiReportFormats() As IQueryable(Of FacilityDespatchEdiReportFormat)
        Return FacilityDespatchEdiReportFormats(New FilterArguments())
    End Function

    ''' <summary>
    ''' Each row is loaded into its own instance sharing this instance's transaction.
    ''' </summary>
    Private Function FacilityDespatchEdiReportFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of FacilityDespatchEdiReportFormat)
        Dim listOfFacilityDespatchEdiReportFormats As New List(Of FacilityDespatchEdiReportFormat)
        'get the matching list of Ids
        Dim resultTable As DataTable
        Dim reportFormat As FacilityDespatchEdiReportFormat
        Dim sbSQLSelect As String = "SELECT  FacilityDespatchEDIReportFormatId, FacilityId, DespatchEDIReportFormatId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FacilityDespatchEDIReportFormat]"
        Dim sbWhere As String = String.Empty
        Using commandSelect As DbCommand = (Data.CreateCommand(mDb, mDbTransaction, filterArgs, sbSQLSelect, sbWhere))
            resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, commandSelect)
        End Using
        'And now for each Id, create an object and add to the collection
        For Each row As DataRow In resultTable.Rows
            reportFormat = New FacilityDespatchEdiReportFormat(mSysArgs, mDbTransaction)
            reportFormat.OpenRecordByDataRow(row)
            listOfFacilityDespatchEdiReportFormats.Add(reportFormat)
        Next
        ' The result is an in-memory array. LINQ applied to it runs over the loaded objects, not
        ' as SQL.
        Return listOfFacilityDespatchEdiReportFormats.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Host, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim sbSQLSelect, sbOrderBy, sbGroupBy, sbWhere As String
                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sbSQLSelect = LIST_SQL
                        sbOrderBy = LIST_SQL_ORDER_BY
                        sbGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sbWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sbSQLSelect, sbWhere, sbOrderBy, sbGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sbSQLSelect, sbOrderBy, sbGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sbGroupBy = ""
                sbOrderBy = ""
                ' The LEFT OUTER JOIN keeps links whose facility row is missing, with a null name.
                ' FetchList uses an INNER JOIN and drops them.
                sbSQLSelect = "SELECT  [dbo].[FacilityDespatchEDIReportFormat].FacilityDespatchEDIReportFormatId As [ID], [dbo].[Facility].FacilityDescription AS [Facility] FROM [dbo].[FacilityDespatchEDIReportFormat]  LEFT OUTER JOIN [dbo].[Facility] ON [dbo].[FacilityDespatchEDIReportFormat].FacilityId = [dbo].[Facility].FacilityId"
                ' Replaces the empty ORDER BY set above, so combo entries sort by facility
                ' description.
                sbOrderBy = " ORDER BY dbo.Facility.FacilityDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sbWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sbSQLSelect, sbWhere, sbOrderBy, sbGroupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        'nb need to add more code in the following to define the unique combination of fields
        Dim columnNames() As String = New String() {}
        columnNames = GetMappedFieldNames(columnNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, columnNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sbOrderBy As String = String.Empty
        Return FetchList(filterArgs, sbOrderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        Dim sbSQLSelect, sbOrderBy, sbGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN leaves out links whose FacilityId has no Facility row.
                sbSQLSelect = "SELECT [dbo].[FacilityDespatchEDIReportFormat].FacilityDespatchEDIReportFormatId AS [ID], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[FacilityDespatchEDIReportFormat].DespatchEDIReportFormatId AS [Despatch EDIReport Format], [dbo].[FacilityDespatchEDIReportFormat].DeletedDate AS [Deleted Date], [dbo].[FacilityDespatchEDIReportFormat].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[FacilityDespatchEDIReportFormat]  INNER JOIN dbo.[Facility] ON [dbo].[FacilityDespatchEDIReportFormat].[FacilityId] = dbo.[Facility].[FacilityId]"
                sbGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sbWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sbSQLSelect, sbWhere, orderBySql, sbGroupBy)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Host, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Host, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Host, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Get a collection (List) of all the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    ''' <returns></returns>
    Public Function ListAsFacilityDespatchEdiReportFormats() As List(Of FacilityDespatchEdiReportFormat)
        ' Nothing is passed as the filter, so no default deleted-date parameter is built here,
        ' unlike FacilityDespatchEdiReportFormats(), which passes a new FilterArguments.
        Return ListAsFacilityDespatchEdiReportFormats(Nothing)
    End Function

    Private Function ListAsFacilityDespatchEdiReportFormats(ByVal filterArgs As IFilterArguments) As List(Of FacilityDespatchEdiReportFormat)
        Dim listOfFacilityDespatchEdiReportFormats As New List(Of FacilityDespatchEdiReportFormat)
        'get the matching list of Ids
        Dim resultTable As DataTable
        Dim reportFormat As FacilityDespatchEdiReportFormat
        Dim sbSQLSelect As String = "SELECT  FacilityDespatchEDIReportFormatId, FacilityId, DespatchEDIReportFormatId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FacilityDespatchEDIReportFormat]"
        Dim sbWhere As String = String.Empty
        Using commandSelect As DbCommand = (Data.CreateCommand(mDb, mDbTransaction, filterArgs, sbSQLSelect, sbWhere))
            resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, commandSelect)
        End Using
        'And now for each Id, create an object and add to the collection
        For Each row As DataRow In resultTable.Rows
            reportFormat = New FacilityDespatchEdiReportFormat(mSysArgs, mDbTransaction)
            reportFormat.OpenRecordByDataRow(row)
            listOfFacilityDespatchEdiReportFormats.Add(reportFormat)
        Next
        Return listOfFacilityDespatchEdiReportFormats
    End Function

    ''' <summary>
    ''' Get a collection of all of the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    Public Function FacilityDespatchEdiReportFormatsByFacilityId(value As Integer, deletedDate As Date) As IQueryable(Of FacilityDespatchEdiReportFormat)
        Dim filterArgs As New FilterArguments()
        ' The ">=" operator keeps rows whose DeletedDate is on or after the given date, so passing
        ' Now returns the links not yet deleted. The same rule applies to the other ByFacilityId
        ' and ByDeletedDate lookups below.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return FacilityDespatchEdiReportFormats(filterArgs)
    End Function

    ''' <summary>
    ''' Get a DataTable for all of the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    ''' <param name="deletedDate"></param>
    Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Get a collection (List) of all of the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    ''' <param name="deletedDate"></param>
    Public Function ListAsFacilityDespatchEdiReportFormatsByFacilityId(value As Integer, deletedDate As Date) As List(Of FacilityDespatchEdiReportFormat)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return ListAsFacilityDespatchEdiReportFormats(filterArgs)
    End Function

    ''' <summary>
    ''' Get a DataTable for all of the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Get a collection of all of the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    Public Function FacilityDespatchEdiReportFormatsByDeletedDate(value As Date) As IQueryable(Of FacilityDespatchEdiReportFormat)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FacilityDespatchEdiReportFormats(filterArgs)
    End Function

    ''' <summary>
    ''' Get a DataTable for all of the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    ''' <param name="value"></param>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Get a collection (List) of all of the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    ''' <param name="value"></param>
    Public Function ListAsFacilityDespatchEdiReportFormatsByDeletedDate(value As Date) As List(Of FacilityDespatchEdiReportFormat)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsFacilityDespatchEdiReportFormats(filterArgs)
    End Function

    ''' <summary>
    ''' Get a DataTable for all of the FacilityDespatchEdiReportFormat objects held in database
    ''' </summary>
    ''' <param name="value"></param>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Get the number of FacilityDespatchEdiReportFormats for a given Facility Id.
    ''' </summary>
    ''' <param name="value">Required value.</param>
    ''' <param name="deletedDate">.</param>
    ''' <returns></returns>
    ''' <remarks>autogenerated code. change as required</remarks>
    Public Function RecordCountByFacilityId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Get the number of FacilityDespatchEdiReportFormats for a given Deleted Date.
    ''' </summary>
    ''' <param name="value">Required value.</param>
    ''' <returns></returns>
    ''' <remarks>autogenerated code. change as required</remarks>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Inherited Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = FacilityDespatchEdiReportFormat.ClassNameToText
        ' Turns on soft-delete handling in the base class for this table.
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Get/Set record data. (Record Property)
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(Value As Dictionary(Of Object, Object))
            ' Creates the data row when record data arrives before any AddNew or open.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(Value, Me.mDataRow)
            ' OldId must match the loaded key so the next update and timestamp check target this
            ' row.
            OldId = Me.ID
            ' A key of 0 marks the loaded data as an unsaved record.
            mbIsNew = (CInt(mDataRow("FacilityDespatchEDIReportFormatId")) = 0)
            ' Deleted state is derived from the loaded DeletedDate, using the same rule as the
            ' DeletedDate setter.
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set

    End Property

    Protected Overrides Sub mDataTableInit()
        'Create the table
        mDataTable = New DataTable
        'Add each column
        With mDataTable
            Dim col As New DataColumn("FacilityDespatchEDIReportFormatId", GetType(Integer))
            ' 0 is the unsaved key tested by RecordData and rejected by OpenRecord.
            col.DefaultValue = 0 'primary key
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) 'table first or alternate key #1
            ' -1 means no facility chosen; the Facility property returns a blank record for it.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DespatchEDIReportFormatId", GetType(Integer)) 'table first or alternate key #2
            ' 0 fails ValidateRecord, so a new link cannot be saved until a format is set.
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime)) 'deleted date
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime)) 'created datetime
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte())) 'time stamp
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

#Region "Custom Methods"
    ''' <summary>
    ''' Syncs a facility's links to the given set of format ids. Links not in the set are removed,
    ''' and ids not yet linked are added. For example, current links {1, 2, 3} and a selection of
    ''' {2, 4} delete the links for 1 and 3 and insert one for 4, leaving 2 as it is. An empty
    ''' selection removes every current link of that facility.
    ''' </summary>
    Public Function UpdateDespatchEdiReportFormatIds(facilityId As Integer, despatchEdiReportFormatIds As List(Of Object)) As Boolean
        ' Only links whose DeletedDate is on or after now count as current. Soft-deleted links are
        ' therefore neither removed again nor treated as already present, and a format whose link
        ' was soft-deleted earlier gets a new row.
        Dim existingDespatchEdiReportFormatIds = (From row As DataRow In Me.ListAsDataTableByFacilityId(facilityId, Now)
                                                  Select NzInt(row, "DespatchEDIReportFormatId")).ToList
        ' ConvertAll runs eagerly when the loop starts, so a selection entry that CInt cannot
        ' convert throws before any link is removed. Except also yields each id once.
        For Each formatId In existingDespatchEdiReportFormatIds.Except(despatchEdiReportFormatIds.ConvertAll(Of Integer) _
                 (Function(id) CInt(id)))
            ' Each removal and insert uses a fresh instance created without a transaction, so each
            ' one is saved on its own and nothing in this method undoes earlier steps.
            With New FacilityDespatchEdiReportFormat(mSysArgs)
                Dim filterArgs As New FacilityDespatchEdiReportFormat.FilterArguments
                filterArgs.FacilityId = facilityId
                filterArgs.DespatchEdiReportFormatId = formatId
                ' If no matching link opens, that id is skipped without an error.
                If .OpenRecordByFilterArguments(filterArgs).Result = IMethodResult.MethodResultStatus.Success Then
                    ' EnforceDelete makes DeleteRecord go past its early success return for
                    ' records that already carry a past deleted date.
                    .EnforceDelete = True
                    ' The delete result is not checked. A failed delete does not stop the loop or
                    ' change the return value.
                    .DeleteRecord(.ID, False, False)
                End If
            End With
        Next
        'Check to see if values have been added
        For Each formatId In despatchEdiReportFormatIds.ConvertAll(Of Integer) _
            (Function(id) CInt(id)).Except(existingDespatchEdiReportFormatIds)
            ' Duplicate selected ids produce one insert, because Except returns distinct values.
            With New FacilityDespatchEdiReportFormat(mSysArgs)
                .AddNew()
                .FacilityId = facilityId
                .DespatchEdiReportFormatId = formatId
                ' Returns False at the first failed insert. Removals and inserts already saved
                ' stay in place.
                If .SaveRecord().Result <> IMethodResult.MethodResultStatus.Success Then
                    Return False
                End If
            End With
        Next
        Return True
    End Function

#End Region

#Region "Inner class: FilterArguments"
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Faciltiy Despatch Edi Report Format Primary Key Filter
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
        Get
            ' Returns 0 when no key filter has been set.
            Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityDespatchEDIReportFormatId", 0)
        End Get
        Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, "FacilityDespatchEDIReportFormatId", System.Data.DbType.Int32, value, arithOperator)
        End Set
        End Property


        ''' <summary>
        ''' Facility Filter
        ''' </summary>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
        End Get
        Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
        End Set
        End Property


        ''' <summary>
        ''' Despatch EDIReport Format Filter
        ''' </summary>
        Public Property DespatchEdiReportFormatId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchEDIReportFormatId", 0)
        End Get
        Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, "DespatchEDIReportFormatId", System.Data.DbType.Int32, value, arithOperator)
        End Set
        End Property


        ''' <summary>
        ''' Deleted Date Filter
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
        End Get
        Set(ByVal value As DateTime)
            SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
        End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Created Date Time Filter
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
        Get
            Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
        End Get
        Set(ByVal value As DateTime)
            SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
        End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Concur Time Stamp Filter
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
        Get
            Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
        End Get
        Set(ByVal value As Byte())
            SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
        End Set
        End Property


        ''' <summary>
        ''' Every new FilterArguments starts with the default deleted-date parameter, so lookups
        ''' built from it apply that default unless it is cleared.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'Add default for deleted date filter.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub
    End Class
#End Region

#Region "Inner class: FieldNames"
    Public Class FieldNames

        Public Const Id As String = "FacilityDespatchEDIReportFormatId"
        Public Const FacilityDespatchEdiReportFormatId As String = "FacilityDespatchEDIReportFormatId"
        Public Const FacilityId As String = "FacilityId"
        Public Const DespatchEdiReportFormatId As String = "DespatchEDIReportFormatId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ' List of fields to be used in SQL select statements
        Public Const OpenRecordSelect As String = "SELECT  FacilityDespatchEDIReportFormatId, FacilityId, DespatchEDIReportFormatId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FacilityDespatchEDIReportFormat]"

        ' A list of all fields to create a names array.
        Public Shared Function ToArray() As String()
            ' Same columns as mDataTableInit and OpenRecordSelect. InitDataRow and GetFieldNames
            ' depend on this list, so a new column has to be added in all three places.
            Return New String() {"FacilityDespatchEDIReportFormatId", "FacilityId", DespatchEdiReportFormatId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
#End Region
End Class
