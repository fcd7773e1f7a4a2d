Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces

#Disable Warning BC42016 ' Conversion from 'String' to 'Integer' is not allowed
<DataContract()> Public Class CharacteristicParent
    Inherits BaseBusinessClass

#Enable Warning BC42016 ' Conversion from 'String' to 'Integer' is not allowed


    ''' <summary>
    '''  Constant representing the UI obtuse name of the Display Member
    ''' </summary>
    ''' <remarks></remarks>
    Public Const DISPLAY_FIELDNAME As String = "CharacteristicParentDescription"

    ''' <summary>
    '''  Constant representing the friendly name of this class for use in UI
    ''' </summary>
    ''' <remarks></remarks>
    Public Const ClassNameToText As String = "Characteristic Parent"

    ''' <summary>
    '''  Constant representing the actual database table name
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "[dbo].[CharacteristicParent]"


    ''' <summary>
    '''  When True, bypasses the check on Db for uniqueness before saving
    ''' </summary>
    ''' <remarks></remarks>
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The alias with spaces becomes the grid column header. The ORDER BY is kept separate so that
    ''' a WHERE clause can be placed between the two.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CharacteristicParentId, CharacteristicParentDescription As [Characteristic Parent Description] FROM [dbo].[CharacteristicParent]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CharacteristicParentDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments()

    End Function

    ' This routine is common to all data objects. Its purpose is to
    ' convert a string which equates to a property of this data object
    ' to a field name. This is trivial where the property name is EXACTLY
    ' the same as the field name.
    ' Where (say) the Dataobject property name "Branch No" is
    ' represented (say) in the database table by a field name BranchNo,
    ' this routine will convert the string "Branch No" to the string "BranchNo".
    ' This routine is used to set a sort order using a non-database field
    ' name.
    ' It's purpose is to provide a standardised method of munging the property
    ' name of the class when it is known without first instantiating the
    ' class
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only these five property names can be used in filters or sort orders. Any other name
        ' throws NotSupportedException, and "ID" maps to the key column.
        Select Case m.Name
            Case "ID"
                Return "CharacteristicParentId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                ' Signal an error
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Return TRUE if Generic UI supported (set for the class)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Return string representing this object
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns a description unique to this record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' return as much of the description required to make the object unique

            Dim sbDescription As New System.Text.StringBuilder

            ' Note: Base (or overriding) class MUST use sbDescription.Append(", ") to pass test for first run through
            '       for example:   if sbDescription.Length > 0 then sbDescription.Append(", ")

            If sbDescription.Length > 0 Then sbDescription.Append(", ")
            ' sbDescription is new, so nothing comes before this and the result is exactly
            ' CharacteristicParentDescription.
            sbDescription.Append(CharacteristicParentDescription)
            Return sbDescription.ToString
        End Get
    End Property

    ''' <summary>
    '''  Returns the ID field value to be used to 'Find' this object
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Find looks records up by the description column, not by the Id.
            Return CharacteristicParent.DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the primary key field name for this type of data object
    ''' </summary>
    ''' <value></value>
    ''' <remarks>Used to automatically create command parameters during save</remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return CharacteristicParent.FieldNames.CharacteristicParentId
        End Get
    End Property

    ''' <summary>
    '''  Returns the ID field value to be used for any reference to this object
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return CharacteristicParent.FieldNames.CharacteristicParentId
        End Get
    End Property

    ''' <summary>
    ''' Returns the field value that would be used as the Display Member when
    ''' Displaying other objects referring to this object
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return CharacteristicParent.DISPLAY_FIELDNAME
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

    Public Overrides Property ID() As Object

        Get
            ' A null key reads as 0, and 0 means "no record": OpenRecord and DeleteRecord both
            ' reject it.
            If IsDBNull(mDataRow(FieldNames.CharacteristicParentId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.CharacteristicParentId)
            End If
        End Get

        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.CharacteristicParentId) = System.DBNull.Value
            Else
                mDataRow(FieldNames.CharacteristicParentId) = Value
            End If


        End Set

    End Property
    <DisplayName("Description")> <RadPropertyKey(TABLE_NAME, FieldNames.CharacteristicParentDescription)> <StringLength(100)> <Required(ErrorMessage:="Description is required")> Public Property CharacteristicParentDescription() As String


        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get


        Set(ByVal Value As String)
            ' Trim means leading and trailing spaces never reach the database or the uniqueness
            ' check, so "  Apples " and "Apples" collide. Trim of Nothing gives "", which
            ' ValidateRecord then rejects as empty.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)

        End Set

    End Property
    <DisplayName("Deleted Date")> <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As Date


        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get


        Set(ByVal Value As Date)
            ' Date.MinValue is normalised to EmptyDateValue before the comparison, so an unset
            ' date never marks the record as deleted. Any other date sets RecordIsDeleted.
            If Value = Date.MinValue Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value

        End Set

    End Property
    <DisplayName("Created Date Time")> <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As Date


        Get
            ' A missing creation time comes back as Nothing, which is Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get

    End Property
    <DisplayName("Concur Time Stamp")> <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> <UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()


        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get


        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value

        End Set

    End Property


    ''' <summary>
    ''' OldId 0 and a fresh row with DeletedDate at EmptyDateValue make this an active, unsaved
    ''' record. CreatedDateTime takes the local clock of the machine running this code.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True

        OldId = 0

        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow(FieldNames.CreatedDateTime) = Date.Now


        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Every field, including the description, is kept while ID and OldId go to 0, so the next save
    ''' inserts a copy. Unless the description is changed first, the uniqueness check will find the
    ''' source row and refuse the save.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True

        OldId = 0


        mDataRow(FieldNames.CharacteristicParentId) = 0
    End Sub


    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' DBNull means no record. A value that cannot convert to Integer throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' Returns TRUE if a record exists in the database with this as ID field

        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' The template row comes from a fresh instance's table, so its defaults are the ones in
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim dat As DataRow

        dat = New CharacteristicParent(mSysArgs, mDbTransaction).mDataTable.NewRow()

        InitDataRow(dataRow, dat, CharacteristicParent.FieldNames.ToArray())


    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns a string array containing field names for a save, audit using the ProcessProperty routine
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()

        Return CharacteristicParent.FieldNames.ToArray()

    End Function

    ''' <summary>
    ''' A zero Id is rejected before any query runs.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' open record where id as specified

        ' Create and perform search query as required. Return MethodResult appropriately


        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidateError, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Function OpenRecordByCharacteristicParentDescription(ByVal characteristicParentDescription As String) As IMethodResult

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .CharacteristicParentDescription("=") = characteristicParentDescription

        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    Public Function RecordExistsForCharacteristicParentDescription(ByVal characteristicParentDescription As String) As Boolean

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .CharacteristicParentDescription("=") = characteristicParentDescription

        End With

        Return RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Remote and Plugin clients hand the whole save to DalvaVanProvider, so none of the local
    ''' validation, uniqueness or timestamp checks below run in that branch. The local path runs in
    ''' a fixed order: field validation, then database validation, then the change test, and only
    ''' then the write. A record with no changes returns Pass without touching the database, the
    ''' audit or any listener.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim myMethodResult As IMethodResult = New MethodResult
        Dim objectEventType As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            objectEventType = IObjectEvents.zalbeRexAction.Create
        Else
            objectEventType = IObjectEvents.zalbeRexAction.Update
        End If


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.Plugin
                Dim err As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, err.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(objectEventType, ID)
                    End If
                    err.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    err.Result = IMethodResult.MethodResultStatus.CustomErrorMessage
                End If
                Return err

            Case Else
                ' This is cleared on every local save so that an earlier lock failure is not
                ' reported for this attempt.
                ReOpenRequired = False
                ' first validate record
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()

                ' then validate record requires some DB communications
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else

                    If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                    Try

                        Dim dbc As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)


                        Dim numRecordsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbc)

                        ' The UPDATE's WHERE clause also requires ConcurTimeStamp to match, so
                        ' zero rows means either the row has gone or someone else saved it since
                        ' it was read. ReOpenRequired tells the caller to reload before trying
                        ' again.
                        If numRecordsAffected = 0 Then
                            ' Row has already been deleted or updated by another user. (concurrency issue)
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.LockError)
                        End If

                        If mbIsNew Then
                            mDataRow(FieldNames.CharacteristicParentId) = CInt(mDb.GetParameterValue(dbc, "ReturnId"))
                        End If

                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            ' The new stamp has to be kept, or the next UPDATE would send the old
                            ' stamp and match no row. FieldNames.ConcurTimeStamp is a non-empty
                            ' constant, so this line always runs.
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbc, "ConcurTimeStamp")
                        End If

                        SaveRecordAudit(objectEventType)

                        ' AcceptChanges drops the original DataRow versions, so SaveRecordAudit
                        ' runs before it while both the old and the new values still exist.
                        mDataRow.AcceptChanges()


                        If broadCastEvents Then
                            Broadcast(objectEventType, ID)
                        End If

                        ' OldId must follow the saved ID, because the next UPDATE's @WhereId and
                        ' IsTimeStampCurrent both key on OldId rather than ID.
                        OldId = ID
                        mbIsNew = False

                        myMethodResult.Result = IMethodResult.MethodResultStatus.Pass
                    Catch ex As Exception
                        ' On an exception mbIsNew and OldId stay as they were, so a retry builds
                        ' the same kind of command again.
                        myMethodResult = New MethodResult("Error Saving " & ClassNameToText, ex)
                    End Try


                    Return myMethodResult

                End If
        End Select


    End Function


#Region "SaveCheckedListData"

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.Plugin

                Dim err As New MethodResult


                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, err.ErrorMessage) Then
                    err.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    err.Result = IMethodResult.MethodResultStatus.CustomErrorMessage
                End If

                Return err

            Case Else
                Dim intParentId As Integer = parentId
                Dim targetObjectId As Integer

                Dim filterArgs As New FilterArguments
                With filterArgs

                    For cnt As Integer = 0 To checkedValues.Length - 1
                        targetObjectId = checkedValues(cnt)

                        .ClearFilterParameters()


                        ' if it is NOT present maybe add it?
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)

                            If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result
                        End If


                    Next

                    For cnt As Integer = 0 To unCheckedValues.Length - 1

                        targetObjectId = unCheckedValues(cnt)

                        .ClearFilterParameters()
                        .Id("=") = targetObjectId

                        ' if it is present then remove it
                        If RecordExists(filterArgs) Then

                            EnforceDelete = True

                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Pass)


        End Select


    End Function

#End Region


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get

    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, but the parameter directions follow bIsInsert. SaveRecord
    ''' passes mbIsNew for both values; if they disagreed, an UPDATE would be paired with an
    ''' output-only timestamp, or an INSERT with an input one.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim dbc As System.Data.Common.DbCommand

        If mbIsNew Then
            dbc = CreateInsertDbCommand(myDb)
        Else
            dbc = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbc, bIsInsert)

        Return dbc

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim strSQL As New System.Text.StringBuilder

        strSQL.Append("INSERT INTO " & "[dbo].[CharacteristicParent]" & "(")
        strSQL.Append(DISPLAY_FIELDNAME)

        strSQL.Append(", DeletedDate")

        strSQL.Append(") VALUES(")


        ' Populate on SaveRecordDbCommandCreateAddParameters


        strSQL.Append(" @" & FieldNames.CharacteristicParentDescription)

        strSQL.Append(", @" & FieldNames.DeletedDate)

        ' SCOPE_IDENTITY only returns identities created in this scope, so an identity generated
        ' by an insert elsewhere is not returned as ReturnId. The stamp is read back in the same
        ' batch so the object can update again straight after inserting. CreatedDateTime is not in
        ' the column list, so the value AddNew sets is not written by this command.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CharacteristicParent] WHERE CharacteristicParentId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQL.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim strSQL As New System.Text.StringBuilder

        strSQL.Append("UPDATE " & TABLE_NAME & " SET ")


        strSQL.Append(SaveRecordUpdateSQLGet())

        ' the concurrency strategy uses the ConcurTimeStamp column
        strSQL.Append(" WHERE CharacteristicParentId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' If the UPDATE matched nothing, SaveRecord returns LockError before reading these
        ' outputs.
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CharacteristicParent] WHERE CharacteristicParentId=@WhereId")
        Dim dbc As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' @WhereId comes from OldId, not ID, so changing ID in memory does not change which row
        ' the UPDATE targets.
        myDb.AddInParameter(dbc, "WhereId", DbType.Int32, OldId)

        Return dbc

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' DISPLAY_FIELDNAME holds the same text as FieldNames.CharacteristicParentDescription, so
        ' this parameter matches @CharacteristicParentDescription in the INSERT text and in the
        ' SQL from SaveRecordUpdateSQLGet.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CharacteristicParentDescription)

        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The direct cast to SqlCommand means this only works with the SqlClient provider; any
        ' other DbCommand throws InvalidCastException here. On insert the stamp is output only. On
        ' update it carries the old stamp in for the WHERE clause and brings the new one back out.
        Dim concurTimeStampParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = ConcurTimeStamp

        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        ' Because the setter trims, a description made only of spaces arrives here as "" and fails
        ' this check.
        If String.IsNullOrEmpty(CharacteristicParentDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.CharacteristicParentDescription, "Description must be specified."))
        End If


        Return errors
    End Function

    ''' <summary>
    ''' On a new record ID is 0, so the "Id &lt;&gt; ID" filter excludes nothing and every matching
    ''' row counts as a duplicate. On an existing record it excludes only this row. The timestamp
    ''' check runs even when a duplicate has already been found, so both errors can come back
    ''' together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' all Database calls here

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .CharacteristicParentDescription("=") = CharacteristicParentDescription
            .Id("<>") = ID
        End With

        ' CHECK UNIQUES 

        If Not SkipDbUniquesness AndAlso RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CharacteristicParentDescription, "A record with this Description already exists.  Note: " & _
              "Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If


    End Sub

    ''' <summary>
    ''' Staleness is judged against OldId with the stamp held in memory. The early return below
    ''' never fires, because FieldNames.ConcurTimeStamp is a non-empty constant.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim myMethodResult As IMethodResult

        ' Equals(0) only matches a boxed Integer zero. A value of Nothing throws here, before the
        ' Try, rather than returning a MethodResult.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.ValidateError, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.CharacteristicParentId & " has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.Plugin

                myMethodResult = New MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.CustomErrorMessage
                End If
                Return myMethodResult

            Case Else
                Try
                    ' not really needed we are re-using this object
                    myMethodResult = OpenRecord(value)


                    ' A record whose DeletedDate is already before the server date counts as
                    ' deleted, and returns Pass with no further work unless EnforceDelete is set.
                    ' This test runs only after OpenRecord succeeded.
                    If myMethodResult.Result = IMethodResult.MethodResultStatus.Pass AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
                    Else


                        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return myMethodResult

                        ' The order matters: permission check first, then children, then the row
                        ' itself, so that a failed check or child delete returns before anything
                        ' is removed.
                        myMethodResult = DeleteRecordOK(value, True)
                        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return myMethodResult

                        myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Return myMethodResult


                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()

                            .Id("=") = value
                        End With

                        Using dbc As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbc)

                        End Using


                        RecordIsDeleted = True

                        DeleteRecordAudit()

                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If

                        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

                    End If

                Catch ex As Exception
                    ' Only SqlExceptions with this Number get the foreign-key wording from
                    ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the
                    ' generic message with ex.Message.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)

                End Try


        End Select


    End Function


    ''' <summary>
    ''' On the local path nothing fills ErrorMessage or WarningMessage, so this always reaches Pass.
    ''' Any relationship check that adds messages has to run before the tests below. Len of Nothing
    ''' is 0, so unset messages count as empty.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' return false and an appropriate message if this object is part of a 
        ' one0 or more relationship.
        'Note a relationship that is via the contacts many to many table might, if
        'necessary have a specific warning routine that first checks if there is
        'a direct relationship and then specifies the contact (if amongst other 
        'details) on the warning.


        Dim myMethodResult As New MethodResult(IMethodResult.MethodResultStatus.ValidateError)
        ' Insert specific logic here  i.e. warning 1 or more Grower Rates refer to this Level


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.Plugin

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResult.ErrorMessage, myMethodResult.WarningMessage, ignoreWarnings) Then
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.ValidateError
                End If
                Return myMethodResult
        End Select

        Dim strClassName As String = ClassNameAsWords

        If Len(myMethodResult.ErrorMessage) > 0 Then    ' Signal that at least one error line item exists
            Return myMethodResult
        Else
            If ignoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
            Else

                If Len(myMethodResult.WarningMessage) > 0 Then    ' Signal that at least one line item warning exists
                    Return myMethodResult

                End If
            End If
        End If

        myMethodResult.Result = IMethodResult.MethodResultStatus.Pass


        Return myMethodResult

    End Function


    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New CharacteristicParent(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments

        ' A new FilterArguments without ClearFilterParameters keeps the constructor's default
        ' DeletedDate parameter, and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments

        With filterArgs

            If EnforceDelete Then
                ' DO NOT apply a 'normal' delete filter
                ' Example: DELETE FROM tblSomeTable with no WHERE clause !!

                .ClearFilterParameters()

            End If

        End With

        Return filterArgs

    End Function

    ''' <summary>
    ''' The literal "DeletedDate" is never empty, so this routine always carries on past the first
    ''' check. The record is reopened in a separate instance so that this object's own row and state
    ''' are left alone.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Automatically called *after* the nominated record has been set to un-deleted.

        ' Only perform ReActivate work if a "deleted date" field has been specified
        If "DeletedDate".Length = 0 Then Exit Sub


        Dim myObject As New CharacteristicParent(mSysArgs, mDbTransaction)
        Dim myMethodResult As IMethodResult = myObject.OpenRecord(value)

        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New InvalidOperationException(myMethodResult.ErrorMessage)

        ' difference to routine is to allow for deleted child records that would, if the parent record had
        ' NOT been deleted get ignored.
        ' In other words this code ignores the possibility that some child records might have been deleted on
        ' a different DeletedDate than when this record was deleted

        Dim originalDeletedDate As Date = myObject.DeletedDate.AddMinutes(-1)

        myObject.DeletedDate = Constants.EmptyDateValue

        ' This goes through the full SaveRecord validation, so an active record with the same
        ' description blocks reactivation and surfaces here as an InvalidOperationException.
        myMethodResult = myObject.SaveRecord()

        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New InvalidOperationException(myMethodResult.ErrorMessage)


        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' re-activate child records

    End Sub

    ''' <summary>
    ''' FieldNames.OpenRecordSelect selects the same five columns
    ''' that mDataTableInit defines, so OpenRecordByDataRow receives every field.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of CharacteristicParent)

        Dim datTable As DataTable
        Dim datItemO As CharacteristicParent

        Dim myList As New List(Of CharacteristicParent)
        Dim strSQL As String = FieldNames.OpenRecordSelect
        Dim strWhereClause As String = String.Empty

        Using dbc As System.Data.Common.DbCommand = Data.CreateCommand(
            mDb _
            , mDbTransaction _
            , filterArgs _
            , strSQL _
            , strWhereClause)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbc)
        End Using

        For Each datRow As DataRow In datTable.Rows
            datItemO = New CharacteristicParent(mSysArgs, mDbTransaction)
            datItemO.OpenRecordByDataRow(datRow)
            myList.Add(datItemO)
        Next

        Return myList

    End Function


    Public Function CharacteristicParents() As IQueryable(Of CharacteristicParent)


        Return CharacteristicParents(filterArgs:=New FilterArguments())

    End Function

    Private Function CharacteristicParents(ByVal filterArgs As IFilterArguments) As IQueryable(Of CharacteristicParent)

        Dim datTable As DataTable
        Dim datItemO As CharacteristicParent

        Dim myList As New List(Of CharacteristicParent)
        Dim strSQL As String = FieldNames.OpenRecordSelect
        Dim strWhereClause As String = String.Empty

        Using dbc As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSQL, strWhereClause)
            datTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbc)
        End Using


        For Each datRow As DataRow In datTable.Rows
            datItemO = New CharacteristicParent(Me.mSysArgs, Me.mDbTransaction)
            datItemO.OpenRecordByDataRow(datRow)
            myList.Add(datItemO)
        Next

        ' The list is already loaded, so LINQ applied to this IQueryable runs in memory, not as
        ' SQL.
        Return myList.ToArray.AsQueryable

    End Function


    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim listSql As String

        Dim listSqlOrderBy As String
        Dim listGroupByClause As String


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.Plugin
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select


        ' VB string comparison treats Nothing as equal to "", so an unset OptionalStringArgument
        ' takes this branch. Any other value throws NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case ""

                listSql = LIST_SQL
                listSqlOrderBy = LIST_SQL_ORDER_BY
                listGroupByClause = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' CAUTION: ONLY Columns/fields/properties listed in the LIST_SQL should be permitted in the where clause.
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)


        Using dbc As System.Data.Common.DbCommand = Data.CreateCommand(
            Me.mDb _
            , Me.mDbTransaction _
            , filterArgs _
            , listSql _
            , whereClause _
            , listSqlOrderBy _
            , listGroupByClause)

            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbc)

        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(filterArgs:=New FilterArguments())

    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim f_strSQL As String
        Dim f_strSQLWhere As String
        Dim strOrderBy As String
        Dim strGroupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                strGroupBy = ""
                strOrderBy = ""

                ' The [ID] and [Description] aliases are the column names that combo controls
                ' receive.
                f_strSQL = "SELECT " & _
                           " [dbo].[CharacteristicParent].CharacteristicParentId As [ID]," & _
                           " [dbo].[CharacteristicParent].CharacteristicParentDescription AS [Description]" & _
                           " FROM [dbo].[CharacteristicParent]"


                strOrderBy = " ORDER BY [dbo].[CharacteristicParent].CharacteristicParentDescription ASC"

            Case Else

                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        f_strSQLWhere = Data.CreateWhereFromArrayList(filterArgs)


        Return FetchListForComboControl(filterArgs, f_strSQL, f_strSQLWhere, strOrderBy, strGroupBy)

    End Function

    ''' <summary>
    ''' Rows are compared only on the description column, mapped through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim FIELDS() As String = {DISPLAY_FIELDNAME}

        FIELDS = GetMappedFieldNames(FIELDS)

        Return Data.IsRecordUniqueInDataTable(datTable, row, FIELDS)


    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object


        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        Dim listSqlSelect As String
        Dim listSqlJoin As String
        Dim whereClause As String

        ' A missing filterArgs is replaced rather than rejected, so Nothing lists with the default
        ' parameters.
        If filterArgs Is Nothing Then
            filterArgs = New CharacteristicParent.FilterArguments
        End If

        ' Note ALL the fields/attribs that can be returned in the select list
        ' There are used in the call to create the select statement and the return data table needs the columns
        ' and appropriate data type.To be used in grids etc.

        ' Which Fetch template do we want to use 

        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSqlSelect = "SELECT" & _
                                " [dbo].[CharacteristicParent].CharacteristicParentId" & _
                                " AS [ID]," & _
                                " [dbo].[CharacteristicParent].CharacteristicParentDescription" & _
                                " AS [Description], [dbo].[CharacteristicParent].DeletedDate" & _
                                " AS [Deleted Date], [dbo].[CharacteristicParent].ConcurTimeStamp" & _
                                " AS [Concur Time Stamp]" & _
                            " FROM [dbo].[CharacteristicParent] "


                listSqlJoin = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        whereClause = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, listSqlSelect, whereClause, orderBySql, listSqlJoin)

    End Function


    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.Plugin
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' The local path has no fetch names defined, so every fetchName throws
        ' NotImplementedException.
        Select Case fetchName
                'place code here for different Fetch operations
                'If the fetchName is provided for the DataSet, make it is a constant inside the appropriate class even if it is just a single usage

            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.Plugin
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' The local path has no operations defined, so it always returns False with errmsg set.
        Select Case methodName
                'place code here for different Generic Operations
                'If the methodName is provided for the GenericOperation, make it is a constant inside the appropriate class even if it is just a single usage

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.Plugin
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
                'place code here for different Generic Operations
                'If the fetchName is provided for the GenericOperation, make it is a constant inside the appropriate class even if it is just a single usage

            Case Else
                ' if not handled above, then return false with a error Message as shown below
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function
#Region "ListAsCharacteristicParent"
    Public Function ListAsCharacteristicParents() As List(Of CharacteristicParent)


        ' This passes Nothing rather than a new FilterArguments, unlike CharacteristicParents(),
        ' so the constructor's default DeletedDate parameter is not added.
        Return ListAsCharacteristicParents(filterArgs:=Nothing)

    End Function

    Private Function ListAsCharacteristicParents(ByVal filterArgs As IFilterArguments) As List(Of CharacteristicParent)

        Dim datTable As DataTable
        Dim datItemO As CharacteristicParent

        Dim myList As New List(Of CharacteristicParent)
        Dim strSQL As String = FieldNames.OpenRecordSelect
        Dim strWhereClause As String = String.Empty

        Using dbc As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, strSQL, strWhereClause)
            datTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbc)
        End Using


        For Each datRow As DataRow In datTable.Rows
            datItemO = New CharacteristicParent(Me.mSysArgs, Me.mDbTransaction)
            datItemO.OpenRecordByDataRow(datRow)
            myList.Add(datItemO)
        Next

        Return myList

    End Function
    Public Function ListAsCharacteristicParentsWithProperties(ByVal filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CharacteristicParent)
        Dim datTable As DataTable
        Dim datItemO As CharacteristicParent

        Dim myList As New List(Of CharacteristicParent)

        datTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each datRow As DataRow In datTable.Rows
            datItemO = New CharacteristicParent(Me.mSysArgs, Me.mDbTransaction)
            datItemO.OpenRecordByDataRow(datRow)
            myList.Add(datItemO)
        Next

        Return myList
    End Function
#End Region


#Region "ListByDeletedDateOperations"

    ''' <summary>
    ''' There is no ClearFilterParameters call here, so the constructor's default parameter stays
    ''' alongside "&gt;=". A value of 1 March keeps rows deleted at 1 March 00:00 or later.
    ''' </summary>
    Public Function CharacteristicParentsByDeletedDate(ByVal value As Date) As IQueryable(Of CharacteristicParent)

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return CharacteristicParents(filterArgs)

    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)

    End Function
    Public Function ListAsCharacteristicParentsByDeletedDate(ByVal value As Date) As List(Of CharacteristicParent)

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return ListAsCharacteristicParents(filterArgs)

    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)

    End Function
#End Region

    Public Sub New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)

    End Sub

    'with both an open db connection and transaction
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' Sets UsesDeletedDate to match the DeletedDate column this table carries.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The setter applies the incoming values first, then derives state from them: OldId takes the
    ''' incoming ID, an ID of 0 makes the next save an insert, and any DeletedDate other than
    ''' EmptyDateValue marks the record as deleted.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        ' This property is common to ALL data objects
        ' required by the CoolStore Mapping tool.
        ' It will Return a key/value pair of attributes

        Get

            Return Data.DataRowToRecordData(mDataRow)

        End Get

        Set(ByVal value As Dictionary(Of Object, Object))
            ' This property is common to ALL data objects
            ' required by the CoolStore Mapping tool.
            ' It will Save a database record based on the supplied key/value pair of attributes
            ' You must ensure that a row is created and mbIsNew is properly set to True if the row 
            ' does Not exist.
            If mDataRow Is Nothing Then
                ' Without a row, RecordDataToDataRow would have nothing to write into.
                NewData()
            End If

            Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID

            mbIsNew = (CInt(mDataRow(CharacteristicParent.FieldNames.CharacteristicParentId)) = 0)


            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' The defaults here are what new rows start with: Id 0, description "" and DeletedDate
    ''' EmptyDateValue. CreatedDateTime has no default, so it stays DBNull and its getter returns
    ''' Nothing. Setting DefaultValue to Nothing stores DBNull, so ConcurTimeStamp reads as Nothing
    ''' until an insert returns one.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Description: Defines the member variables which map to each database field
        '              together with base type and default value

        mDataTable = New System.Data.DataTable

        With mDataTable

            ' Modified To include an optional initialising value
            Dim col As DataColumn = Nothing

            col = New DataColumn(CharacteristicParent.FieldNames.CharacteristicParentId, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)


            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) ' <-- use For Byte array
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub


    ''' <summary>
    ''' Any failure returns Nothing rather than throwing, so callers must check for it. Duplicate
    ''' ids or a DBNull description end up in that same Nothing. There is no DeletedDate condition,
    ''' so deleted records are included.
    ''' </summary>
    Public Shared Function GetDictionary(ByVal sysArgs As ISystemArguments) As Dictionary(Of Integer, String)
        Dim strSQL = "
SELECT
CharacteristicParentId, CharacteristicParentDescription
FROM
CharacteristicParent"
        Dim oDb As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(sysArgs, Torvovia.Core.SystemArguments).Db
        Dim dictionary As Dictionary(Of Integer, String)

        Try
            Dim dbc As Common.DbCommand = oDb.GetSqlStringCommand(strSQL)
            dictionary = Data.ExecuteDataTable(sysArgs, Nothing, dbc) _
           .AsEnumerable _
           .ToDictionary(Of Integer, String)(Function(dr As DataRow) CType(dr.Item(0), Integer), Function(dr As DataRow) CType(dr.Item(1), String))

        Catch ex As Exception
            dictionary = Nothing
        End Try

        Return dictionary
    End Function

    ''' <summary>
    ''' Only the first matching row is read, and its column is a comma-separated list: "3,7,12"
    ''' gives 3, 7 and 12. No row gives an empty list. Select is lazy, so a piece that CInt cannot
    ''' parse, such as the empty piece left by a trailing comma, throws when the caller enumerates,
    ''' outside this Try.
    ''' </summary>
    Public Shared Function GetVisibleCharacteristics(ByVal characteristicParentId As Integer, sysargs As ISystemArguments) As IEnumerable(Of Integer)
        Dim strSQL = "
SELECT
[VisibleCharacteristicIds]
FROM
[VisibleCharacteristic]
WHERE
CharacteristicParentId = @CharacteristicParentId"
        Dim oDb As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(sysargs, Torvovia.Core.SystemArguments).Db
        Try
            Dim dbc As Common.DbCommand = oDb.GetSqlStringCommand(strSQL)
            oDb.AddInParameter(dbc, "CharacteristicParentId", DbType.Int32, characteristicParentId)
            Dim dt As DataTable = Data.ExecuteDataTable(sysargs, Nothing, dbc)
            If dt Is Nothing OrElse dt.Rows.Count < 1 Then
                Return New List(Of Integer)
            End If
            Dim ids = CType(dt.Rows(0)(0), String).Split(","c)
            Return ids.Select(Function(id As String) CInt(id))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each setter records a value together with its operator. The getters pass no operator, so
    ''' they return the stored value for the field or the default given (0, "", Date.MinValue or
    ''' Nothing).
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <System.Runtime.CompilerServices.IndexerName("Id")> _
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CharacteristicParentId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CharacteristicParentId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property CharacteristicParentDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        Public Sub New()
            ' Every new instance starts with this default DeletedDate parameter. Lookups that call
            ' ClearFilterParameters straight after construction begin from the cleared state
            ' instead.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)


        End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    End Class
    ''' <summary>
    ''' ToArray lists the same names, in the same order, as the columns in mDataTableInit.
    ''' GetFieldNames and InitDataRow rely on this list.
    ''' </summary>
    Public Class FieldNames


        Public Shared Function [ToArray]() As String()

            Return New String() {"CharacteristicParentId", DISPLAY_FIELDNAME, "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}

        End Function

        Public Const Id = "CharacteristicParentId"

        ''' <summary>
        ''' Constant representing the actual database field name 
        ''' </summary>
        ''' <remarks></remarks>
        Public Const CharacteristicParentId As String = "CharacteristicParentId"
        Public Const CharacteristicParentDescription As String = "CharacteristicParentDescription"

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  CharacteristicParentId, CharacteristicParentDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CharacteristicParent]"

    End Class

    Public Enum CharacteristicParentIndex
        Undefined = 0
        Despatch = 1
        Credit = 2
        PurchaseOrder = 3
        Packrun = 4
        Template = 5
        PaymentAccount = 6
        PaymentAccountOperationalCost = 7
        Debit = 8
        MasterPurchaseOrder = 9
        PaymentPool = 10
        CreditNote = Credit
        DebitNote = Debit
        CashOnDelorvery = 11 ' value not given by any caller
        SellLine = MasterPurchaseOrder
        Pack = 12 ' value not given by any caller
        PurchaseOrderHeader = 13 ' value not given by any caller
    End Enum

End Class
