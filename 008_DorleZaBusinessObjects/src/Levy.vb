' Maps one row of the [dbo].[Levy] table (code, description, rate, soft-delete date, creation time
' and a concurrency timestamp) onto a business object whose values live in a single in-memory
' DataRow, and provides the reads, saves, deletes and list queries for it. Most public operations
' branch on mSysArgs.ClientType: for the two WCF client types the work is handed to
' mSysArgs.DalvaVanProvider, and otherwise SQL is built here and run through the Enterprise
' Library Database and the current transaction. A local save runs ValidateRecord, then
' ValidateRecordUsingDatabase, builds an insert or update command, reads the new id and timestamp
' back, and then accepts the row's changes. OldId and mbIsNew must stay in step, because the
' update's WHERE clause uses OldId and the insert or update choice uses mbIsNew. The nested
' FilterArguments and FieldNames classes supply the typed filters and column names the queries
' use, and produce links are kept in LevyProduce records through ProduceIds.
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports System.Text

Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' Holds no column values in fields of its own: every data property reads and writes mDataRow, so
''' replacing that row through AddNew, RecordData or an open call swaps the whole record at once.
''' </summary>
<DataContract>
Public Class Levy
    Inherits BaseBusinessClass


    ''' <summary>
    ''' Serves both as the DisplayMember for bound lists and as the field key attached to the
    ''' missing-description error in ValidateRecord.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "LevyDescription"
    Public Const ClassNameToText As String = "Levy"
    ''' <summary>
    ''' Bracketed, schema-qualified name shared by the RadPropertyKey attributes, TableName and
    ''' every FilterArguments property, so filters and SQL name the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Levy]"

    ''' <summary>
    ''' Produce ids to link to this levy. A caller fills it, for example from LoadLevyProduces, and
    ''' SaveLevyProduces reads it to recreate the LevyProduce rows.
    ''' </summary>
    Private _produceIds As List(Of Object)
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Lets base-class code get filters typed for this table, including the default DeletedDate
    ''' parameter that the FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New Levy.FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name, for example "ID"
    ''' becomes "LevyId". Any property without a case, such as ProduceIds, raises
    ''' NotSupportedException instead of building SQL on an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return Levy.FieldNames.LevyId
            Case "LevyCode" : Return Levy.FieldNames.LevyCode
            Case "LevyDescription" : Return Levy.FieldNames.LevyDescription
            Case "Rate" : Return Levy.FieldNames.Rate
            Case "DeletedDate" : Return Levy.FieldNames.DeletedDate
            Case "CreatedDateTime" : Return Levy.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return Levy.FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Property ProduceIds As List(Of Object)
        Get
            Return _produceIds
        End Get
        Set(value As List(Of Object))
            _produceIds = value
        End Set
    End Property

    ''' <summary>
    ''' Always False for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text is LevyCode alone, so ToString shows the code. ValidateRecordUsingDatabase rejects
    ''' duplicate codes among the records its filter finds, which keeps this text usable as an
    ''' identifier there.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New System.Text.StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(Me.LevyCode)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' Combo and lookup binding uses these members: LevyCode for finding, LevyId as both primary
    ''' key and bound value, and the description column as display text.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.LevyCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "LevyId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "LevyId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property TableName As String
        Get
            Return Levy.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    ''' <summary>
    ''' A DBNull id reads as 0, which the rest of the class treats as "no record": OpenRecord and
    ''' DeleteRecord reject 0, and the RecordData setter marks the record new when the id is 0.
    ''' Setting Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("LevyId")) Then
                Return 0
            Else
                Return mDataRow("LevyId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("LevyId") = DBNull.Value
            Else
                mDataRow("LevyId") = value
            End If
        End Set
    End Property

    '  Field Basic Properties      

    <DisplayName("Code")> _
    <RadPropertyKey(Levy.TABLE_NAME, "LevyCode")> _
    <StringLength(20)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property LevyCode() As String
        Get
            Return mDataRow("LevyCode")
        End Get
        Set(ByVal Value As String)
            ' Trimming on set means " AB1 " is stored as "AB1", so the database uniqueness check
            ' and ValidateRecord's empty test both see the trimmed value. A value made only of
            ' spaces becomes empty and fails validation.
            mDataRow("LevyCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' The data annotations serve UI validation. SaveRecord does not read them: ValidateRecord
    ''' makes its own emptiness check, and the setter trims the same way as LevyCode.
    ''' </summary>
    <DisplayName("Description")> _
    <RadPropertyKey(Levy.TABLE_NAME, "LevyDescription")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    Public Property LevyDescription() As String
        Get
            Return mDataRow("LevyDescription")
        End Get
        Set(ByVal Value As String)
            mDataRow("LevyDescription") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord compares Rate with Nothing, which for Decimal is 0, so a rate of exactly 0 is
    ''' reported as missing and cannot be saved locally.
    ''' </summary>
    <DisplayName("Rate")> _
    <RadPropertyKey(Levy.TABLE_NAME, "Rate")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Rate") = Value
        End Set
    End Property


    ''' <summary>
    ''' Soft-delete marker. An unset Date (Nothing) is replaced with Constants.EmptyDateValue, and
    ''' any other value sets RecordIsDeleted, so assigning EmptyDateValue is how ReActivateRecord
    ''' brings a record back.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(Levy.TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here and not part of the insert or update SQL. It is filled by AddNew or by a
    ''' loaded row, and reads as Nothing when the column is DBNull, because mDataTableInit gives it
    ''' no default.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(Levy.TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency. It is sent with each update and refreshed from
    ''' the command's output parameter after every local insert or update; UIHint keeps it out of
    ''' view in generated forms.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(Levy.TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    ''' <summary>
    ''' The order matters: the row is replaced before its defaults are written. With mbIsNew True
    ''' and OldId 0, the next SaveRecord inserts, and the DeletedDate default keeps RecordIsDeleted
    ''' False.
    ''' </summary>
    Public Overrides Sub AddNew()
        MyBase.mbIsNew = True
        OldId = 0
        ' Initialize any datarow fields like below         
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now 'put in created date time so won't need to requery later for this value
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current values but zeroes the id and OldId and marks the record new, so the
    ''' following SaveRecord inserts a copy instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow("LevyId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value must convert with CInt, and the lookup
    ''' goes through a fresh FilterArguments, so the constructor's default DeletedDate parameter may
    ''' also apply.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New Levy.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' Builds a blank row from a new Levy's table and hands it, with the ordered field list, to the
    ''' base overload that initialises the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim obj As New Levy(mSysArgs, mDbTransaction)
        Dim DatRow As DataRow = obj.mDataTable.NewRow
        InitDataRow(dataRow, DatRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Uses the base generic lookup with Integer as the id type.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return Levy.FieldNames.ToArray()
    End Function


    ''' <summary>
    ''' OpenRecord with 0, or anything CInt turns into 0 such as Nothing, fails at once with a
    ''' message instead of querying; any other id becomes an Id "=" filter.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New Levy.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the code exactly as given. Stored codes are trimmed by the setter, so pass a trimmed
    ''' code.
    ''' </summary>
    Public Function OpenRecordByLevyCode(ByVal levyCode As String) As IMethodResult
        Dim filterArgs As New Levy.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .LevyCode("=") = levyCode
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' Same filter as OpenRecordByLevyCode, but it only reports whether a match exists and leaves
    ''' the current row alone.
    ''' </summary>
    Public Function RecordExistsForLevyCode(ByVal levyCode As String) As Boolean
        Dim filterArgs As New Levy.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .LevyCode("=") = levyCode
        End With

        Return Me.RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Remote clients rely on the provider for validation and persistence. Locally the steps are
    ''' validation, a no-change shortcut, the insert or update, reading back the id and timestamp,
    ''' auditing, accepting changes, broadcasting, and finally marking the instance as saved.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim objMethodResult As New MethodResult


        ' Chosen before branching so that both the remote and the local path broadcast
        ' AddNewRecord or UpdateRecord according to the state at call time, before mbIsNew is
        ' cleared.
        Dim RecordEvent As IObjectEvents.zalbeRexAction
        Dim Errors As List(Of IValidateRecordResult)

        If mbIsNew Then
            RecordEvent = IObjectEvents.zalbeRexAction.AddNewRecord
        Else
            RecordEvent = IObjectEvents.zalbeRexAction.UpdateRecord
        End If


        Select Case mSysArgs.ClientType
            ' The provider writes its error text into methodResult.ErrorMessage. A failure is
            ' therefore marked RemoteMessageEntryAlreadyFormatted so callers show that text as it
            ' stands.
            Case ISystemArguments.ClientTypeIndex.WCFButOperateLocally, ISystemArguments.ClientTypeIndex.WCFClient
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(RecordEvent, Me.ID)
                    End If

                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.RemoteMessageEntryAlreadyFormatted
                End If

                Return methodResult
            Case Else

                Me.ReOpenRequired = False ' Initializalize flag which indicates if record had to be re-opened because concur timestamp didn't match

                ' Field checks and database checks both add to one list before it is tested, so
                ' the caller gets all problems together; a missing code and a stale timestamp come
                ' back in one result.
                Errors = ValidateRecord()

                ValidateRecordUsingDatabase(Errors)

                If Errors.Count > 0 Then
                    Return New MethodResult(Errors)
                End If

                ' Unchanged records return success without a database call, so the stored
                ' timestamp is not re-read and no audit or broadcast happens.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    Dim myCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' A count of 0 is taken to mean the WHERE clause matched no row, typically
                    ' because the stored ConcurTimeStamp changed. ReOpenRequired then tells the
                    ' caller to reload before trying again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                        ReOpenRequired = True
                        objMethodResult = New MethodResult(IMethodResult.MethodResultStatus.FailedNoRecordToUpdate)
                        Return objMethodResult
                    End If


                    ' Only inserts read ReturnId into the row. On update the SQL returns @WhereId,
                    ' which is already the id.
                    If mbIsNew Then mDataRow("LevyId") = CType(mDb.GetParameterValue(myCommand, "ReturnId"), Integer)

                    ' Storing the refreshed timestamp is what lets a second consecutive update
                    ' pass the ConcurTimeStamp = @ConcurTimeStamp test in CreateUpdateDbCommand.
                    If Levy.FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(Levy.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myCommand, Levy.FieldNames.ConcurTimeStamp)
                    End If

                    ' Runs before AcceptChanges, while the DataRow still holds separate original
                    ' and current versions of the edited values.
                    SaveRecordAudit(RecordEvent)

                    '... Accept Changes in this instance
                    mDataRow.AcceptChanges()


                    If broadCastEvents Then
                        Broadcast(RecordEvent, Me.ID)
                    End If

                    OldId = ID ' Assign this instance's Id property to oldId so that a subsequent consecutive recordsave will "know" that we're updating (and not "adding new" again!)
                    mbIsNew = False
                    objMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception becomes an error result. AcceptChanges, OldId and mbIsNew are
                    ' then left as they were, so the instance stays pending and can be saved
                    ' again.
                    objMethodResult = New MethodResult("Error Saving Levy", ex)
                End Try
        End Select

        Return objMethodResult
    End Function

    ''' <summary>
    ''' Remote clients delegate the whole call. Locally each checked id is tested with one reused
    ''' FilterArguments, which ClearFilterParameters resets before each id; the first failing save
    ''' or delete is returned at once and later ids are not processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFButOperateLocally, ISystemArguments.ClientTypeIndex.WCFClient
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.RemoteMessageEntryAlreadyFormatted
                End If

                Return methodResult
            Case Else

                Dim intParentId As Integer = CInt(parentId) ' ID of parent record to check against

                Dim filterArgs As Levy.FilterArguments
                Dim methodResult As IMethodResult

                'Add any checked values which don't already exist
                filterArgs = New Levy.FilterArguments()
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim optionId As Integer = CInt(checkedValues(i))

                        .ClearFilterParameters()
                        .Id("=") = optionId
                        ' When no Levy with the checked id exists, the instance is reset with
                        ' AddNew and saved without broadcasting.
                        If Not Me.RecordExists(filterArgs) Then
                            Me.AddNew()

                            methodResult = Me.SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If

                    Next

                    'delete all those which aren't selected (unchecked) but on record
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim optionId As Integer = CInt(unCheckedValues(i))

                        .ClearFilterParameters()
                        .Id("=") = optionId

                        ' Unchecked ids that exist are removed with EnforceDelete set, which
                        ' DeleteRecord also checks. The flag stays set on this instance
                        ' afterwards.
                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            methodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If

                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


        End Select

    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The insert or update choice uses mbIsNew while the parameter setup uses bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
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
    ''' CreatedDateTime and ConcurTimeStamp are not inserted. The database supplies them, and the
    ''' trailing SELECT brings the timestamp back.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand

        Dim sbSql As New System.Text.StringBuilder
        sbSql.Append("INSERT INTO [dbo].[Levy](")
        sbSql.Append(Levy.FieldNames.LevyCode)
        sbSql.Append(", LevyDescription")
        sbSql.Append(", Rate")
        sbSql.Append(", DeletedDate")


        sbSql.Append(") VALUES(")
        sbSql.Append(" @LevyCode")
        sbSql.Append(", @LevyDescription")
        sbSql.Append(", @Rate")
        sbSql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this insert, which the same statement batch
        ' uses to fill @ReturnId and to read the new row's ConcurTimeStamp.
        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Levy] WHERE LevyId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbSql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause matches both the id and the
    ''' timestamp the instance loaded, so a row changed elsewhere is not overwritten and the update
    ''' affects nothing.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sbSql As New System.Text.StringBuilder
        sbSql.Append("UPDATE [dbo].[Levy] SET ")
        sbSql.Append(SaveRecordUpdateSQLGet())
        'Where Id
        sbSql.Append(" WHERE LevyId = @WhereId" & " AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Re-reads the timestamp the update just produced into the output parameter. @ReturnId is
        ' filled from @WhereId so both commands expose the same outputs.
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Levy] WHERE LevyId=@WhereId")
        Dim myCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbSql.ToString)
        ' The row is located by OldId, the id it was loaded or last saved under, rather than by
        ' the current LevyId column.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
        Return myCommand
    End Function


    ' Add the parameters for the insert or update command of the current record
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names match the @names in both SQL texts, so one method serves insert and
        ' update.
        myDb.AddInParameter(myDbCommand, "LevyCode", DbType.String, Me.LevyCode)
        myDb.AddInParameter(myDbCommand, "LevyDescription", DbType.String, Me.LevyDescription)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)


        ' The timestamp parameter is added through SqlClient types, so the command from the
        ' Database must be a SqlCommand or the cast throws.
        Dim paramConcurTimeStamp As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' On insert the parameter only receives the new timestamp. On update it carries the held
        ' value in for the WHERE test and the new value back out.
        If bIsInsert Then
            paramConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
            paramConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If

        ' Filled by both SQL texts. SaveRecord reads it only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ' ValidateRecord will be invoked by SaveRecord, and the Insert and Update Commands
    ' called from SaveRecord can only be created if necessary pre-conditions have been met (that is, data validation
    ' has been applied to ensure only acceptable values are written to the database). 
    '
    ' Instances of data validation include such things as preventing insertion of a row if a mandatory
    ' field has not been populated. Relational integrity is another constraint, but this is not dealt with here.
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        ' Works on the values held in the row. Errors are keyed by field name so a UI can attach
        ' each message to its control.
        If String.IsNullOrEmpty(LevyCode) Then errors.Add(New ValidateRecordResult(FieldNames.LevyCode, "Code must be specified."))

        If String.IsNullOrEmpty(LevyDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        ' Rate = Nothing is the same as Rate = 0, so for example a rate of 0.00 produces this
        ' error.
        If Rate = Nothing Then errors.Add(New ValidateRecordResult(FieldNames.Rate, "Rate must be specified."))

        Return errors

    End Function

    ''' <summary>
    ''' Adds database-dependent errors to the list ValidateRecord returned, and runs before the
    ''' HasChanges check, so even an unchanged save queries the database.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New Levy.FilterArguments()
        With filterArgs

            .ClearFilterParameters()
            .LevyCode("=") = LevyCode
            ' The "<>" operator leaves the record's own row out of the duplicate count. For a new
            ' record ID is 0, so every row with the same code counts.
            .Id("<>") = ID
            If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.LevyCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            ' Failing here reports a concurrency error before the update is tried, so a stale
            ' instance gets a validation message instead of the later FailedNoRecordToUpdate.
            If Not IsTimeStampCurrent() Then
                errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            End If


        End With

    End Sub

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ' ConcurTimeStamp
    ' Confirm that concurrency time stamp of the current instance matches with that of the corresponding
    ' database record. If they do not match then another user has changed the record outside the
    ' scope of this current instance.
    Public Overrides Function IsTimeStampCurrent() As Boolean

        'no time stamp - exit True
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        ' Compares by OldId, the row the instance came from. The base overload decides from a
        ' match on both id and the held timestamp.
        Dim filterArgs As New Levy.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)

        End With

    End Function

    ''' <summary>
    ''' The id must not be 0. Locally the record is opened first (replacing this instance's row),
    ''' checked with DeleteRecordOK, its children handled, the row deleted by id, then audited and
    ''' broadcast. Any exception is turned into an error result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a value equal to Integer 0; other ids go on to OpenRecord, which
        ' also rejects anything CInt makes 0.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where LevyId has not been specified.")
        End If
        '[1] Delete record
        '[2] If any FIRST LEVEL Child tables provide for their deletion here
        Dim ObjMethodResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFButOperateLocally, ISystemArguments.ClientTypeIndex.WCFClient
                ObjMethodResult = New MethodResult
                ' The provider receives the current EnforceDelete flag and fills the error message
                ' itself, hence RemoteMessageEntryAlreadyFormatted on failure.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, ObjMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    ObjMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    ObjMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.RemoteMessageEntryAlreadyFormatted
                End If
                Return ObjMethodResult
            Case Else

                Try

                    ' Loads the record into this instance, so its DeletedDate can be compared and
                    ' DeleteRecordAudit afterwards relates to the deleted row.
                    ObjMethodResult = OpenRecord(value)

                    ' When the open succeeded, the loaded DeletedDate is earlier than the server
                    ' date, and EnforceDelete is off, success is returned and nothing is deleted.
                    If ObjMethodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If ObjMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return ObjMethodResult
                    End If

                    '[4] Check if ok to delete
                    ObjMethodResult = DeleteRecordOK(value, True)
                    ' DeleteRecord passes True, so warnings never block a local delete and only an
                    ' error stops it.
                    If ObjMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return ObjMethodResult
                    End If

                    ' CInt here means a value that cannot convert throws and is caught below.
                    ObjMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If ObjMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return ObjMethodResult
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The delete runs inside mDbTransaction when one was given, like the open and
                    ' audit calls.
                    Using DbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand)
                    End Using

                    ' Set directly without changing DeletedDate, because the row is gone.
                    RecordIsDeleted = True

                    DeleteRecordAudit()


                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch x As Exception
                    ' SQL Server error 547 is routed to CoreApplication's foreign-key message
                    ' builder; every other exception gets a generic message that includes its
                    ' text.
                    If TypeOf x Is SqlClient.SqlException AndAlso CType(x, SqlClient.SqlException).Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(x.Message), x)
                    Return New MethodResult("Error Deleting 'Levy' Record: " & x.Message, x)
                End Try
        End Select


    End Function

    ''' <summary>
    ''' Starts as Failed. Locally it returns the failed result if an error message is already
    ''' present, success when ignoreWarnings is set, the failed result carrying a warning if one
    ''' exists, and success otherwise.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim ObjMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFButOperateLocally, ISystemArguments.ClientTypeIndex.WCFClient

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, ObjMethodResult.ErrorMessage, ObjMethodResult.WarningMessage, ignoreWarnings) Then
                    ObjMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ObjMethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return ObjMethodResult

            Case Else

                Dim strNameOfChildRecord = Me.ClassNameAsWords

                If Len(ObjMethodResult.ErrorMessage) > 0 Then
                    Return ObjMethodResult
                End If

                'ignore warnings invoked from FileMaintenance user interface and set to True
                '
                If ignoreWarnings Then
                    ' A new successful result is returned, so any warning text on ObjMethodResult
                    ' is dropped.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                'Except as above, set warning string in event there is any doubt about
                'whether record(s) should be deleted.
                '
                If Len(ObjMethodResult.WarningMessage) > 0 Then
                    ' The result is still Failed here, so the caller gets both the warning and a
                    ' non-successful status and must call again with ignoreWarnings to proceed.
                    Return ObjMethodResult
                End If


                '[2] Return successful result
                ObjMethodResult.Result = IMethodResult.MethodResultStatus.Successful

                Return ObjMethodResult
        End Select

    End Function


    ''' <summary>
    ''' The base overload works on a separate Levy built from mSysArgs without this instance's
    ''' transaction, so this instance's row is untouched.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Dim dataObject As IDataObject = New Levy(mSysArgs)
        Return DeleteRecordsByIds(dataObject, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Uses a FilterArguments with only the constructor's defaults, so the rows removed are those
    ''' the default DeletedDate parameter lets through.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New Levy.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Levy has no child tables to clear, so this always reports success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim ObjMethodResult As IMethodResult
        Try

            ObjMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch x As Exception
            ObjMethodResult = New MethodResult("Error deleting child records for Levy", x)
        End Try

        Return ObjMethodResult

    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        With filterArgs
            If EnforceDelete Then .ClearFilterParameters()
        End With

        Return filterArgs
    End Function


    ''' <summary>
    ''' A separate instance in the same transaction does the work, so this object's row is
    ''' unchanged. Failures are raised as ApplicationException instead of being returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim ObjTheseBats As New Levy(mSysArgs, mDbTransaction)
        Dim ObjMethodResult As IMethodResult = ObjTheseBats.OpenRecord(value)
        If ObjMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(ObjMethodResult.ErrorMessage)
        End If
        ' One minute is subtracted from the stored deletion time before it is cleared. A record
        ' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim PrevDeletedDate As Date = ObjTheseBats.DeletedDate.AddMinutes(-1)
        ObjTheseBats.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ObjMethodResult = ObjTheseBats.SaveRecord()
        If ObjMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(ObjMethodResult.ErrorMessage)
        End If

        ' Reactivate any children where required
        ReActivateChildRecords(value, PrevDeletedDate)

    End Sub


    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
        'Note: If Child records have already been reactivated, they should not be reactivated here
        ' value = Id of record being reactivated
    End Sub

    ''' <summary>
    ''' The result is an in-memory array exposed as IQueryable, so LINQ operators on it run over the
    ''' loaded Levy objects and not in SQL.
    ''' </summary>
    Public Function Levys() As IQueryable(Of Levy)
        Return Levys(New Levy.FilterArguments)
    End Function

    ''' <summary>
    ''' Each returned row becomes its own Levy sharing mSysArgs and mDbTransaction, loaded through
    ''' OpenRecordByDataRow. Filtering depends on CreateCommand and the given filterArgs, since the
    ''' where clause passed is empty.
    ''' </summary>
    Private Function Levys(ByVal filterArgs As IFilterArguments) As IQueryable(Of Levy)

        Dim levyList As New List(Of Levy)

        Dim datTable As System.Data.DataTable
        Dim datRows As System.Data.DataRowCollection
        Dim obj As Levy
        Dim sql As String
        Dim whereClause As String

        sql = "SELECT  LevyId, LevyCode, LevyDescription, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Levy]"
        whereClause = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        datRows = datTable.Rows

        For Each DatRow As DataRow In datRows
            obj = New Levy(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(DatRow)
            levyList.Add(obj)
        Next

        Return levyList.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' List columns are aliased with spaces for direct display, and the list is ordered by
    ''' description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LevyId, LevyCode As [Levy Code], LevyDescription As [Levy Description] FROM [dbo].[Levy]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LevyDescription"

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New Levy.FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally only the empty OptionalStringArgument is
    ''' supported; any other value throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFButOperateLocally, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim strSQL, strOrderBySql, strGroupBy, strWhereClause As String

        ' Selects the query variant. Each Select Case here has a single supported case, and adding
        ' another variant means adding a Case with its own SQL.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = LIST_SQL
                strOrderBySql = LIST_SQL_ORDER_BY
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhereClause = CreateWhereFromArrayList(filterArgs)

        Dim datTable As System.Data.DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhereClause, strOrderBySql, strGroupBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Produces ID and Code columns ordered by code. Unlike ListAsDataTable, it has no client-type
    ''' branch here, so remote handling is left to the base overload at the end.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim strSql As String
        Dim strOrderBy As String
        Dim strGroupBy As String
        Dim strWhereClause As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'No Group By (after each select if necessary)
                strGroupBy = ""
                strOrderBy = ""
                'SQL Statement without Group By and Order By
                'Each Select Clause should have its own Group By (where necessary)
                'Each Select Clause should have its own Order By (where necessary)
                strSql = "SELECT  [dbo].[Levy].LevyId As [ID], [dbo].[Levy].LevyCode AS [Code] FROM [dbo].[Levy]"
                'Order By after each select if there is only 1 select
                strOrderBy = " ORDER BY [dbo].[Levy].LevyCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Methods will convert where clause from filterargs to where clause
        'Each select will have this where clause 
        strWhereClause = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSql, strWhereClause, strOrderBy, strGroupBy)
    End Function

    ''' <summary>
    ''' Checks LevyCode uniqueness within an in-memory table after GetMappedFieldNames translates
    ''' the field name, so it can run without a database query.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim dataFieldNames() As String = New String() {"LevyCode"}
        dataFieldNames = GetMappedFieldNames(dataFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, dataFieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' A Nothing filterArgs is replaced with a fresh FilterArguments, which still carries the
    ''' default DeletedDate parameter. An empty orderBySql leaves the order to the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New Levy.FilterArguments()
        End If

        Dim strSql As String
        Dim groupbySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSql = "SELECT [dbo].[Levy].LevyId AS [ID], " &
                    "[dbo].[Levy].LevyCode AS [Code], " &
                    "[dbo].[Levy].LevyDescription AS [Description], " &
                    "[dbo].[Levy].Rate AS [Rate], " &
                    "[dbo].[Levy].DeletedDate AS [Deleted Date], " &
                    "[dbo].[Levy].ConcurTimeStamp AS [Concur Time Stamp] " &
                     "FROM [dbo].[Levy] "
                groupbySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Methods will convert where clause from filterargs to where clause
        'Each select will have this where clause 
        Dim whereClause = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSql, whereClause, orderBySql, groupbySql)

    End Function


    ''' <summary>
    ''' Locally no fetch names are defined, so every call throws; only the remote branch can return
    ''' data.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFButOperateLocally, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally every method name is unsupported, so the call sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFButOperateLocally, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Locally every fetch name is unsupported, so the call sets errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFButOperateLocally, ISystemArguments.ClientTypeIndex.WCFClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    ''' <summary>
    ''' Passes Nothing as the filter, so what gets selected is up to CreateCommand.
    ''' </summary>
    Public Function ListAsLevys() As List(Of Levy)
        Return ListAsLevys(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row-to-object loading as Levys, but it returns the list directly and not as
    ''' IQueryable.
    ''' </summary>
    Private Function ListAsLevys(ByVal filterArgs As IFilterArguments) As List(Of Levy)

        Dim list As New List(Of Levy)

        Dim datTable As System.Data.DataTable
        Dim datRows As System.Data.DataRowCollection
        Dim obj As Levy
        Dim sql As String
        Dim whereClause As String

        sql = "SELECT  LevyId, LevyCode, LevyDescription, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Levy]"
        whereClause = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        datRows = datTable.Rows

        For Each DatRow As DataRow In datRows
            obj = New Levy(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(DatRow)
            list.Add(obj)
        Next

        Return list
    End Function


    ''' <summary>
    ''' Each ByDeletedDate helper sets DeletedDate with "&gt;=" on a fresh FilterArguments before
    ''' handing it to its matching list or count call.
    ''' </summary>
    Public Function LevysByDeletedDate(ByVal value As Date) As IQueryable(Of Levy)
        Dim filterArgs As New Levy.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Levys(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New Levy.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    Public Function ListAsLevysByDeletedDate(ByVal value As Date) As List(Of Levy)
        Dim filterArgs As New Levy.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsLevys(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New Levy.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New Levy.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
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
    ''' <summary>
    ''' Runs the base setup first and then sets this class's text name, used in delete messages, and
    ''' UsesDeletedDate for soft-delete handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = Levy.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Column order matches mDataTableInit and FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  LevyId, LevyCode, LevyDescription, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Levy]"
    End Function

    ''' <summary>
    ''' The getter turns the row into a dictionary. The setter creates a row if none exists, copies
    ''' the dictionary in, and derives OldId, mbIsNew and RecordIsDeleted so that a following
    ''' SaveRecord updates or inserts correctly.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' Nothing as Integer is 0, so an incoming id of 0 marks the record new and a non-zero
            ' id makes the next save an update of that id.
            mbIsNew = CInt(mDataRow("LevyId")) = Nothing

            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Column types and defaults define a blank record: id 0, empty strings, rate 0 and DeletedDate
    ''' set to EmptyDateValue, which keeps a new row active.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim datColumn As DataColumn

            datColumn = New DataColumn("LevyId", GetType(System.Int32))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)

            datColumn = New DataColumn("LevyCode", GetType(System.String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)

            datColumn = New DataColumn("LevyDescription", GetType(System.String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)

            datColumn = New DataColumn("Rate", GetType(System.Decimal))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)


            datColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            datColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(datColumn)

            ' No default here, so CreatedDateTime is DBNull until AddNew or a load fills it, which
            ' is why its getter checks IsDBNull.
            datColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(datColumn)

            datColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            datColumn.DefaultValue = Nothing
            .Columns.Add(datColumn)

        End With
    End Sub


    ''' <summary>
    ''' An id of 0 or less returns Nothing and not an empty list, so callers must check for Nothing
    ''' before looping.
    ''' </summary>
    Public Function LoadLevyProduces(Id As Integer) As List(Of Object)

        If Id <= 0 Then
            Return Nothing
        End If

        Dim methods As New List(Of Object)

        Dim objD As New LevyProduce
        ' Reads the links through LevyProduce's combo list for this levy with the current time,
        ' and collects only the ProduceId column values.
        Dim Data As DataTable = objD.FetchListForComboControlByLevyId(Id, Now)

        For Each dataRow As DataRow In Data.Rows
            methods.Add(dataRow("ProduceId"))
        Next

        Return methods

    End Function


    ''' <summary>
    ''' Replaces the links: all LevyProduce rows for levyId are deleted first, then one is added per
    ''' ProduceIds entry. ProduceIds must be set before the call, and the first failure stops the
    ''' loop with the error text passed on.
    ''' </summary>
    Public Function SaveLevyProduces(levyId As Integer, Optional trans As DbTransaction = Nothing) As IMethodResult

        Dim levyProduce As New LevyProduce(mSysArgs, trans)
        Dim methodResult As IMethodResult
        methodResult = Me.DeleteLevyProduce(levyId, trans)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RemoteMessageEntryAlreadyFormatted, methodResult.ErrorMessage)
        End If

        ' The same LevyProduce instance is reused. Each AddNew resets its row before the new
        ' link's values are set.
        For Each methodId As Integer In ProduceIds

            With levyProduce
                With levyProduce
                    Dim filterArgs As New LevyProduce.FilterArguments
                    With filterArgs
                        .ProduceId("=") = methodId
                        .LevyId("=") = levyId
                    End With

                    ' A link is added only when opening by produce and levy fails, so duplicate
                    ' ids in ProduceIds do not create a second link.
                    If .OpenRecordByFilterArguments(filterArgs).Result <> IMethodResult.MethodResultStatus.Successful Then
                        .AddNew()
                        .LevyId = levyId
                        .ProduceId = methodId
                        methodResult = .SaveRecord()
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.RemoteMessageEntryAlreadyFormatted, methodResult.ErrorMessage)
                        End If
                    End If
                End With
            End With
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Sets EnforceDelete on the LevyProduce instance before deleting by levy id, and rewraps a
    ''' failure's error text as an already formatted message.
    ''' </summary>
    Public Function DeleteLevyProduce(levyId As Integer, Optional trans As DbTransaction = Nothing) As IMethodResult

        Dim levyProduce As New LevyProduce(mSysArgs, trans)
        levyProduce.EnforceDelete = True

        Dim result = levyProduce.DeleteRecordsByLevyId(levyId, False, True)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RemoteMessageEntryAlreadyFormatted, result.ErrorMessage)
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function


    '=======================================================================================
    ' Subclass: Identify those fields with which the table can be searched.
    '=======================================================================================   
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        '  Integer Equality Properties    
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Each filter property reads and writes one entry keyed by table and column. The
                ' getter returns the given default when no filter is set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LevyId, 0)
            End Get
            Set(value As Integer)
                ' The optional operator is stored with the value, so .Id("<>") = 5 filters for
                ' rows whose LevyId is not 5.
                SetFilter(TABLE_NAME, FieldNames.LevyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        '  Varchar Equality Properties    
        Public Property LevyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LevyCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.LevyCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property LevyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LevyDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.LevyDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        '  Decimal Equality Properties    
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to filter on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        '  Constructor    

        Public Sub New()
            ' this constructor sets up default filters
            MyBase.New()

            ' Every new FilterArguments starts with this DeletedDate parameter, so all queries
            ' built from one include it unless it is cleared or overridden.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants shared by the SQL builders, filters and GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and LevyId both name the same column, so either can be used for the key.
        ''' </summary>
        Public Const Id As String = "LevyId"
        Public Const LevyId As String = "LevyId"
        Public Const LevyCode As String = "LevyCode"
        Public Const LevyDescription As String = "LevyDescription"
        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Sub New()
        End Sub


        ''' <summary>
        ''' Same text that GetOpenRecordSelect returns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LevyId, LevyCode, LevyDescription, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Levy]"

        ''' <summary>
        ''' The order matches the data table columns and the SELECT lists. GetFieldNames and
        ''' InitDataRow both rely on it.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return New String() {LevyId, LevyCode, LevyDescription, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp}

        End Function
    End Class


End Class
