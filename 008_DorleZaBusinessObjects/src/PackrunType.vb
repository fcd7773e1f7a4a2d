' Wraps one PackrunType table row in a business object held in mDataRow, whose columns
' mDataTableInit defines. The object exposes those columns as properties and loads, validates,
' saves, deletes, reactivates and lists records. Each data operation first checks
' mSysArgs.ClientType: mobile and offline clients hand the work to DalvaVanProvider, while other
' clients build SQL and run it through the Data helpers inside mDbTransaction. Saves depend on
' mbIsNew, OldId and the ConcurTimeStamp column, which are updated together after every successful
' write. The nested FilterArguments turns property settings into table-qualified filter parameters
' for WHERE clauses, and FieldNames lists the columns in data-table order.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Enumerators
<DataContract()> _
Public Class PackrunType
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PackrunTypeDescription"
    Public Const ClassNameToText As String = "Packrun Type"
    Public Const TABLE_NAME As String = "[dbo].[PackrunType]"
    ''' <summary>
    ''' The enumerator values double as PackrunTypeID values, as the combo filters further down
    ''' show, so this constant exposes the Contract member as a plain Integer.
    ''' </summary>
    Public Const ContractPacking As Integer = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Contract
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added to the validation errors by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only when OptionalStringArgument is empty; ListAsDataTable appends the generated WHERE
    ''' clause and then LIST_SQL_ORDER_BY, so the description is aliased for display but still
    ''' sorted on its real column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunTypeID, PackrunTypeDescription As [Packrun Type Description] FROM [dbo].[PackrunType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunTypeDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        ' create the filter argument type associated with this object
        Return New FilterArguments()

    End Function

    ' this can be used when creating a filter using this object's public events
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Maps a member name to its column so filter expressions can be built from members. For
        ' example, a member named "ID" maps to "PackrunTypeID"; any member outside these five
        ' raises NotSupportedException rather than returning a guess.
        Select Case m.Name
            Case "ID" : Return "PackrunTypeID"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Dim errMsg As String = "Using the property '" & m.Name & "' in filter expressions is not supported."
                Throw New NotSupportedException(errMsg)
        End Select
    End Function


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the returned text is the description alone; ToString returns
    ''' the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim temp As New System.Text.StringBuilder()
            If temp.Length > 0 Then
                temp.Append(", ")
            End If
            temp.Append(PackrunTypeDescription)
            Return temp.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PackrunTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackrunTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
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
    ''' A DBNull key reads back as 0, and the setter stores DBNull for Nothing, so callers testing
    ''' for "no ID" should compare with 0 rather than Nothing.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PackrunTypeID")) Then
                Return 0
            End If
            Return mDataRow("PackrunTypeID")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackrunTypeID") = DBNull.Value
            Else
                mDataRow("PackrunTypeID") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims the value, so "  Export " is stored as "Export"; ValidateRecord and the
    ''' uniqueness check then work on the trimmed text.
    ''' </summary>
    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, "PackrunTypeDescription")> _
    <StringLength(50)> <Required(ErrorMessage:="Description is required")> _
    Public Property PackrunTypeDescription() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim$(value)
        End Set
    End Property

    ''' <summary>
    ''' Setting DateTime.MinValue is treated the same as Constants.EmptyDateValue, and
    ''' RecordIsDeleted is recomputed on every set: any date other than EmptyDateValue marks the
    ''' object deleted, and EmptyDateValue reactivates it.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)

            If value = DateTime.MinValue Then
                value = Constants.EmptyDateValue
            End If

            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' The column has no default in mDataTableInit; AddNew fills it with the local clock, and a
    ''' DBNull value reads back as DateTime.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            End If
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Holds the value that the update command compares in its WHERE clause; a DBNull value reads
    ''' back as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If

        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''This table referred to by PackRun table - so added code below as not automatically created by code generator
    Public ReadOnly Property Packruns As List(Of Packrun)
        Get
            ' Every read builds a new Packrun on the same transaction and queries again, passing
            ' this record's ID and CreatedDateTime, so cache the list if it is used repeatedly.
            Dim packrunObject As New Packrun(mSysArgs, mDbTransaction)
            Return packrunObject.ListAsPackrunsByPackrunTypeId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Replaces the current row with a fresh one from CreateDataRow and resets OldId and the
    ''' deleted flag, so the next SaveRecord takes the insert path. The DeletedDate column is set to
    ''' EmptyDateValue so the record starts active, while the CreatedDateTime written here stays in
    ''' memory only, because the insert command writes just the description and DeletedDate.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and OldId and marks the object new, so the next
    ''' SaveRecord inserts a copy under a new identity instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow("PackrunTypeID") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query; any other value is cast to Integer and checked
    ''' through the ID filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With

            Return RecordExists(filterArgs)


        End If

    End Function

    ''' <summary>
    ''' The temporary PackrunType exists only to borrow a row from its data table, whose columns
    ''' carry the mDataTableInit defaults (key 0, empty description, EmptyDateValue); the base
    ''' InitDataRow then copies those defaults into the caller's row for the names in FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        '
        ' This method is used by Search result views etc. and in other instances where a 
        ' a data row is required and it is known the record represents a "new" one.
        ' For a new record the data uses default values and not zero (ValueMember) values.
        ' This is important when data is inserted in the record and then saved for instance.
        ' NOTE: Zero or null values will be used otherwise.
        '
        ' This is a good place to check how the records save code performs.
        '

        Dim newRow As DataRow
        Dim o As PackrunType
        '
        ' For a new data row using new data default values, get a datarow populated with 
        ' new values in a temporary business object which is not saved
        '
        o = New PackrunType(mSysArgs, Me.mDbTransaction)

        '
        ' Get a placeholder row from a temporary data table (not used anywhere)
        '
        newRow = o.mDataTable.NewRow
        '
        ' Init the passed datarow with values from newRow
        '
        Me.InitDataRow(dataRow, newRow, PackrunType.FieldNames.ToArray)

    End Sub


#Region "OldStuffNeedSorting"


    ''' <summary>
    ''' Delegates to the generic base lookup, asking for the key as an Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

#End Region


    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray()

    End Function

    ''' <summary>
    ''' The value is cast to Integer before the check, so both 0 and Nothing (which converts to 0)
    ''' are rejected with InvalidArguments before any query runs.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)


    End Function

    ''' <summary>
    ''' Reads the unique fields from the database 
    ''' Note: An exception is raised if record is not found.
    ''' </summary>
    ''' <returns>MethodResult</returns>
    Public Function OpenRecordByPackrunTypeDescription(ByVal packrunTypeDescription As String) As IMethodResult

        ' The filter holds only the description; values saved through the PackrunTypeDescription
        ' property are trimmed, so callers should pass trimmed text to match them.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PackrunTypeDescription = packrunTypeDescription
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Uses the same description-only filter as OpenRecordByPackrunTypeDescription but only tests
    ''' for existence, leaving the current row untouched.
    ''' </summary>
    Public Function RecordExistsForPackrunTypeDescription(ByVal packrunTypeDescription As String) As Boolean

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PackrunTypeDescription = packrunTypeDescription
        End With

        Return RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On the direct database path the order is validate, skip the write when nothing changed, run
    ''' the insert or update, capture the generated key and timestamp, audit, accept changes,
    ''' broadcast, then update OldId and mbIsNew. Later updates depend on that last step, because
    ''' the update command matches on OldId.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim rv As IMethodResult = New MethodResult

        Dim myAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is cleared afterwards, and both the
        ' audit and the broadcast need to know whether the row was inserted or updated.
        If mbIsNew Then
            myAction = IObjectEvents.zalbeRexAction.Insert
        Else
            myAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Mobile and offline clients hand the whole save to DalvaVanProvider. Validation, the
        ' timestamp check and the SQL below apply only to the direct database path. The same split
        ' appears in the delete, list and generic-operation methods.
        Select Case mSysArgs.ClientType
            ' The provider writes any error text into myResult.ErrorMessage; events are broadcast
            ' only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.MobileClientServerDb, ISystemArguments.ClientTypeIndex.ClientServerOffline
                Dim myResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(myAction, Me.ID)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return myResult
            Case Else
                Dim myErrors As List(Of IValidateRecordResult)

                ' Cleared at the start so a flag left over from an earlier concurrency failure
                ' doesn't survive a later save; it is set again only when the update touches no
                ' rows.
                ReOpenRequired = False
                myErrors = ValidateRecord()
                ' Field checks and database checks (duplicate description, stale timestamp) go
                ' into the same list, so a single failed result carries every problem found.
                ValidateRecordUsingDatabase(myErrors)
                If myErrors.Count > 0 Then
                    Return New MethodResult(myErrors)
                End If

                ' If there are no changes then skip all the saving nonsense and return success
                If Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try


                    ' SaveRecordDbCommandCreate picks the command from mbIsNew and receives
                    ' mbIsNew as the insert flag too, so the SQL text and the direction of the
                    ' timestamp parameter always agree.
                    Dim saveCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)


                    ' The update's WHERE clause also compares ConcurTimeStamp, so a row changed by
                    ' someone else since loading matches nothing; a return of zero is treated as a
                    ' concurrency conflict, and the caller should reopen the record before trying
                    ' again.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                        ' Failed to update because time stamp has changed
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' Both commands fill the ReturnId output parameter, but it is read only
                        ' after an insert; an update keeps the key it already had.
                        mDataRow("PackrunTypeID") = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))
                    End If

                    ' If the timestamp field is used then save the new timestamp to the dataTable
                    ' Note, the ConcurTimeStamp field is specified by the user so don;t assume it is this value withour adding custom code. 
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The literal is non-empty, so this always runs; storing the timestamp
                        ' returned by the command is what lets the next update's WHERE clause
                        ' match the row again.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
                    End If

                    ' AcceptChanges on the next line marks the DataRow as Unchanged (standard
                    ' DataRow behaviour), so the audit call runs while the row still carries its
                    ' pending changes.
                    SaveRecordAudit(myAction)

                    mDataRow.AcceptChanges()


                    If broadCastEvents Then
                        Broadcast(myAction, Me.ID)
                    End If

                    ' Save the id (not the messagebox alert that appears just because its an Insert! (catches out many developers!)
                    OldId = Me.ID

                    ' OldId has just been set to the saved key and the object is no longer new, so
                    ' a second SaveRecord on this instance builds an update with WhereId equal to
                    ' that key.
                    mbIsNew = False

                    rv.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception

                    ' Any exception from building or running the command ends up here, and mbIsNew
                    ' and OldId keep their values from before the attempt.
                    rv = New MethodResult("Error Saving Packrun Type", ex)

                End Try

                Return rv

        End Select


    End Function

    ''' <summary>
    ''' Mobile and offline clients pass the whole checked/unchecked set to DalvaVanProvider, which
    ''' reports its error through myResult.ErrorMessage.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClientServerDb, ISystemArguments.ClientTypeIndex.ClientServerOffline
                Dim myResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return myResult

            Case Else

                Dim pid As Integer = CType(parentId, Integer)
                Dim filterArgs As New FilterArguments()

                With filterArgs

                    For i As Integer = 0 To checkedValues.Length - 1

                        Dim valueId As Integer = CType(checkedValues(i), Integer)

                        .ClearFilterParameters()

                        If Not RecordExists(filterArgs) Then

                            AddNew()

                            Dim rv As IMethodResult = SaveRecord(False)
                            If rv.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return rv
                            End If

                        End If

                    Next

                    ' Each unchecked ID that still exists is deleted with broadcasting off and
                    ' warnings ignored. EnforceDelete is set on this instance and is not reset
                    ' afterwards, and the first failure is returned at once, so deletions already
                    ' done by this loop stay done.
                    For i As Integer = 0 To unCheckedValues.Length - 1

                        Dim valueId As Integer = CType(unCheckedValues(i), Integer)

                        .ClearFilterParameters()
                        .Id = valueId

                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            Dim rv As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If rv.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return rv
                            End If
                        End If

                    Next

                End With

                ' Reached only when neither loop returned a failure.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command is chosen from mbIsNew, not from bIsInsert; SaveRecord passes mbIsNew for both,
    ''' so any other caller must keep the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCR As DbCommand

        If mbIsNew Then
            dbCR = CreateInsertDbCommand(myDb)
        Else
            dbCR = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbCR, bIsInsert)

        Return dbCR
    End Function

    ''' <summary>
    ''' Only the description and DeletedDate are written, so CreatedDateTime, the key and
    ''' ConcurTimeStamp come from the database side. The trailing SELECT reads back the row matching
    ''' SCOPE_IDENTITY(), the identity produced within the same scope, and fills the ReturnId and
    ''' ConcurTimeStamp output parameters in one round trip.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand


        ' This code is generated as an example only, however it is probably incorrect as it is unknown 
        ' which columns are required for Insert.
        Dim sqlCmd As StringBuilder = New StringBuilder("")
        sqlCmd.Append("INSERT INTO [dbo].[PackrunType](")
        sqlCmd.Append(DISPLAY_FIELDNAME)
        sqlCmd.Append(", DeletedDate")
        sqlCmd.Append(") VALUES(")
        sqlCmd.Append(" @PackrunTypeDescription")
        sqlCmd.Append(", @DeletedDate")

        ' The ConcurTimeStamp must use a SELECT statement on insert and the PrimaryKey field must 
        ' also use a SELECT Scope_Identity. If using some other method to select the new PK then 
        ' it will need to be handled with add custom code.

        sqlCmd.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunType] WHERE PackrunTypeID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sqlCmd.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause uses OldId rather
    ''' than the current ID, so the row is found by the key it was loaded or saved under; OldId must
    ''' therefore be set by a load or save before an update. The trailing SELECT returns the key and
    ''' the new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sqlCmd As StringBuilder = New StringBuilder("")
        sqlCmd.Append("UPDATE [dbo].[PackrunType] SET ")
        sqlCmd.Append(SaveRecordUpdateSQLGet())
        sqlCmd.Append(" WHERE PackrunTypeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlCmd.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunType] WHERE PackrunTypeID=@WhereId")

        ' Set key on where conditions
        Dim dbCW As DbCommand = myDb.GetSqlStringCommand(sqlCmd.ToString)

        myDb.AddInParameter(dbCW, "WhereId", DbType.Int32, OldId)

        Return dbCW

    End Function


    ''' <summary>
    ''' Called after the command text is built; the update command already has WhereId at this
    ''' point, and ReturnId is added last.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Add each parameter in the same order it appears on DbCommand
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PackrunTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' Always get the ConcurTimeStamp value generated by sql server
        Dim concurTimeStampParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no timestamp to compare, so the parameter only carries the new value out;
        ' an update sends the loaded timestamp in for the WHERE comparison and receives the new
        ' one back on the same parameter. The cast assumes the command is a SqlCommand and raises
        ' InvalidCastException otherwise.
        If bIsInsert Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            concurTimeStampParam.Direction = ParameterDirection.InputOutput

            ' If the ConcurTimeStamp is specified as a field 
            ' then check to see if it has been specified
            If "ConcurTimeStamp".Length > 0 Then
                concurTimeStampParam.Value = ConcurTimeStamp
            Else
                ' otherwise the timestamp field must be an internal timestamp created 
                ' automatically by SQL Server 
            End If
        End If

        ' Add Out and input/output parameters last
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Because the setter trims, a description of "   " is stored as "" and fails here just like
    ''' Nothing; the field name in the result lets the UI place the message on the description
    ''' control.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim myErrors As New List(Of IValidateRecordResult)
        ' Validate the record
        If String.IsNullOrEmpty(PackrunTypeDescription) Then
            myErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return myErrors
    End Function

    ''' <summary>
    ''' The count excludes the record's own key, so editing a record without renaming it passes. For
    ''' a new record ID is 0, so saving "Export" while row 7 already holds "Export" gives a count of
    ''' 1 and an error; the timestamp check adds its own error to the same list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()

            .PackrunTypeDescription = PackrunTypeDescription
            .Id("<>") = CType(ID, Integer)

            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End With

        '' Check for concurrency errors
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If


    End Sub

    ''' <summary>
    ''' The literal is non-empty, so the early return never runs. The filter pairs OldId with the
    ''' loaded timestamp, and the base overload decides whether a row still matches both.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then
            ' Not useing concurrency field then validation is always true
            Return True
        End If

        Dim filterArgs = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()

            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = ConcurTimeStamp

        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' Rejects a value equal to 0 before any work. Mobile and offline clients delegate to
    ''' DalvaVanProvider, passing EnforceDelete through; the direct path opens the record, checks
    ''' whether deletion is allowed, deletes children, runs the delete command, marks the object
    ''' deleted, audits and optionally broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to delete " & ClassNameAsWords & " & record where PackrunTypeID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClientServerDb, ISystemArguments.ClientTypeIndex.ClientServerOffline
                Dim myResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return myResult

            Case Else
                Try


                    ' Opening the record loads its DeletedDate, which the next check compares
                    ' against the server date from mSysArgs.GetServerDate.
                    Dim myResult As IMethodResult = OpenRecord(value)

                    ' A record that opens with a DeletedDate earlier than the server date, while
                    ' EnforceDelete is off, returns success with no further work, so a second
                    ' delete call is a no-op.
                    If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult
                    End If

                    ' True is passed as ignoreWarnings, so only errors such as Packrun rows still
                    ' using this type stop the delete here; the caller's ignoreWarnings is used
                    ' only for the children.
                    myResult = DeleteRecordOK(value, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult
                    End If

                    ' Delete child records
                    myResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    ' Any failure here returns before the delete command runs, leaving this row in
                    ' place.
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult
                    End If

                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CType(value, Integer)
                    End With

                    ' The delete command comes from the base CreateDeleteDbCommand built from an
                    ' ID-only filter; the Using block disposes the command once it has run.
                    Using dbCWhere As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCWhere)
                    End Using
                    Me.RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' Only SqlException number 547 gets the friendly constraint message; every
                    ' other failure, including non-SQL exceptions, is returned with its raw
                    ' message prefixed.
                    Dim sqlEx As SqlException = TryCast(ex, SqlException)
                    ' Check if constraint error (Number=547) and return friendly message
                    If sqlEx IsNot Nothing AndAlso sqlEx.Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Packrun Type' Record: " & ex.Message, ex)
                End Try
        End Select



    End Function

    ''' <summary>
    ''' The result starts as InvalidArguments and becomes Success only when no error text is
    ''' collected. On the direct path the only check counts Packrun rows still using this type as of
    ''' DateTime.Now; for example, three such rows produce "Packrun Type is currently assigned to 3
    ''' ... record(s), cannot delete". The provider path fills the error and warning text itself.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult


        ' Returns false if any child rows are present and user has not requested that 
        ' the delete be enforced. Add any new children that are added in the future
        ' Optionally also sets errMsg and warningMsg

        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClientServerDb, ISystemArguments.ClientTypeIndex.ClientServerOffline
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.InvalidArguments
                End If
                Return mr
            Case Else
                Dim myName As String = ClassNameAsWords
                Dim packrunObject As New Packrun(mSysArgs, mDbTransaction)
                Dim cnt As Integer = packrunObject.RecordCountByPackrunTypeId(value, DateTime.Now)

                If cnt > 0 Then
                    With mr
                        .ErrorMessage &= myName & " is currently assigned to " & cnt & " " & packrunObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                    End With
                End If

                ' Errors always block; with ignoreWarnings set, success is returned before
                ' warnings are considered; otherwise any warning text is returned with the
                ' InvalidArguments status so the caller can ask the user.
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(mr.WarningMessage) > 0 Then
                    Return mr
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Success
                    Return mr
                End If
        End Select


    End Function

    ''' <summary>
    ''' Hands the shared base routine a fresh PackrunType built from mSysArgs alone as the worker
    ''' instance, along with the IDs and flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New PackrunType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' ClearFilterParameters isn't called, so the filter keeps whatever its constructor adds,
    ''' including the default DeletedDate parameter, and that parameter limits which rows are
    ''' deleted.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Returns success without deleting anything; Packrun rows that depend on this type are handled
    ''' by the refusal in DeleteRecordOK instead.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Packrun Type", ex)

        End Try


    End Function

    ''' <summary>
    ''' The constructor has already added its default DeletedDate parameter; ClearFilterParameters
    ''' runs on the new filter only when EnforceDelete is set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function


    ''' <summary>
    ''' Works on a separate instance so the current object's row is untouched. Clearing DeletedDate
    ''' through the property also resets RecordIsDeleted, and SaveRecord then writes the change with
    ''' the usual validation and timestamp check; any failure is raised as InvalidOperationException
    ''' instead of being returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate" = "" Then
            '
            ' This object type is does not support reactivation
            '
            Exit Sub
        End If

        Dim lObject As New PackrunType(mSysArgs, mDbTransaction)

        Dim dr As IMethodResult = lObject.OpenRecord(value)
        If dr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(dr.ErrorMessage)
        End If
        ' The saved deletion time is moved back one minute before the children are reactivated;
        ' for example, a deletion stamped 10:30 is passed on as 10:29.
        Dim originalDeletedDate As Date = lObject.DeletedDate.AddMinutes(-1)
        lObject.DeletedDate = Constants.EmptyDateValue

        dr = lObject.SaveRecord()
        If dr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(dr.ErrorMessage)
        End If

        ' Reactivate any child records (that were deleted at same time as this object)
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    '''  Reactivate any or all child records that were deleted at the same time as this object
    ''' </summary>
    ''' <param name="value">Id of the parent object.</param>
    ''' <param name="originalDeletedDate"> Pass the original deleted date value - can be used to narrow the list of children reactivated or just pass date/time ReActivateRecord() was called</param>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' Each Packrun found for this type and date is reactivated through its own
        ' ReActivateRecord, one call per child.
        Dim packrunObject As New Packrun(mSysArgs, mDbTransaction)
        Dim packrunList As List(Of Packrun) = packrunObject.ListAsPackrunsByPackrunTypeId(value, originalDeletedDate)
        For Each o As Packrun In packrunList
            o.ReActivateRecord(o.ID)
        Next


    End Sub

#Region " IQueryable based functions"

    ''' <summary>
    ''' Returns list as IQueryable. Note; No database call is made until the IQueryable is 'used'
    ''' </summary>
    ''' <returns>list of PackrunType</returns>
    ''' <remarks></remarks>
    Public Function PackrunTypes() As IQueryable(Of PackrunType)

        ' Uses a new FilterArguments, so the constructor's default DeletedDate parameter goes with
        ' the query.
        Return PackrunTypes(New FilterArguments())

    End Function

    Private Function PackrunTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunType)

        ' Note; Do not call this method from within this class.
        ' This function posulates the query as IQueryable.

        Dim objList As New List(Of PackrunType)
        Dim datTable As DataTable
        Dim o As PackrunType

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        With filterArgs

            ' The command is built and executed here, and its DataTable is filled before this
            ' method returns.
            Using myCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, orderBy)
                datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
            End Using

            For Each datRow As DataRow In datTable.Rows

                o = New PackrunType(mSysArgs, mDbTransaction)
                o.OpenRecordByDataRow(datRow)
                objList.Add(o)

            Next


        End With

        ' AsQueryable wraps the array of objects already loaded, so any LINQ applied by the caller
        ' runs in memory over these objects rather than against the database.
        Return objList.ToArray.AsQueryable()

    End Function

#End Region

#Region "List Functions"

    ''' <summary>
    ''' Returns all records as DataSet. No Sort order is applied
    ''' </summary>
    ''' <returns>DataTable object with no sort order applied.</returns>
    Public Overrides Function ListAsDataTable() As DataTable

        ' A new FilterArguments carries the default DeletedDate parameter into the query.
        Return ListAsDataTable(New FilterArguments())

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Mobile and offline clients receive the provider's table unchanged; the SQL below runs
        ' only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClientServerDb, ISystemArguments.ClientTypeIndex.ClientServerOffline
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selSQL As String
        Dim orderSQL As String
        Dim groupSQL As String

        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' NotImplementedException, so new list shapes need a new Case here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selSQL = Me.LIST_SQL
                orderSQL = Me.LIST_SQL_ORDER_BY
                groupSQL = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Using myCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selSQL, whereSQL, orderSQL, groupSQL)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd) ' Call non partitioned version
        End Using

    End Function


    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments())

    End Function

    ''' <summary>
    ''' Restricts the combo to PackrunTypeID values drawn from the enumerator: Purchase and
    ''' KeepSeperate always, plus one ID for each application-registry flag that is on. For example,
    ''' with AllowInternalSales and EnableReworkPackruns on and the rest off, the filter holds four
    ''' IDs (Purchase, KeepSeperate, InternalSale, ReworkPackrun).
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selSQL As String
        Dim orderSQL As String
        Dim groupSQL As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                groupSQL = ""
                orderSQL = ""
                selSQL = "SELECT  [dbo].[PackrunType].PackrunTypeID As [ID], [dbo].[PackrunType].PackrunTypeDescription AS [Description] FROM [dbo].[PackrunType]"
                orderSQL = " ORDER BY [dbo].[PackrunType].PackrunTypeDescription ASC"

                'Code below filters the packrun types so receival packrun screen will only include packruns (that are not type internal sales), 
                'whereas stock maintenance screen can view all packrun types
                If filterArgs Is Nothing Then
                    filterArgs = New FilterArguments()
                End If

                Dim filterPackrunTypes As List(Of DorleZa.Interfaces.Enumerators.PackrunTypeIndex) = (New Enumerators.PackrunTypeIndex() {Enumerators.PackrunTypeIndex.Purchase, Enumerators.PackrunTypeIndex.KeepSeperate}).ToList
                Dim appRegistry = AppReg(mSysArgs)
                If appRegistry.AllowInternalSales Then filterPackrunTypes.Add(DorleZa.Interfaces.Enumerators.PackrunTypeIndex.InternalSale)
                If appRegistry.EnableReturnToSupplierPackruns Then filterPackrunTypes.Add(DorleZa.Interfaces.Enumerators.PackrunTypeIndex.EnterReturnToSupplier)
                If appRegistry.AllowPrepackRetipPackrun Then filterPackrunTypes.Add(Enumerators.PackrunTypeIndex.PrepackRetip)
                If appRegistry.EnableReworkPackruns Then filterPackrunTypes.Add(Enumerators.PackrunTypeIndex.ReworkPackrun)
                If appRegistry.EnableDegreeningPackrun Then filterPackrunTypes.Add(Enumerators.PackrunTypeIndex.DegreeningPackrun)
                ' The list is added as a single PackrunTypeID parameter with "=", and the
                ' DirectCast assumes the argument is this class's FilterArguments, so filters of
                ' other types throw InvalidCastException.
                DirectCast(filterArgs, FilterArguments).FilterParameters.Add(New FilterParameter(TableName, "PackrunTypeID", DbType.Int32, filterPackrunTypes, "="))

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select


        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selSQL, whereSQL, orderSQL, groupSQL)


    End Function

    ''' <summary>
    ''' Same query and sorting as FetchListForComboControl, but the ID list is always just Purchase
    ''' and PrepackRetip, with no application-registry flags involved.
    ''' </summary>
    Public Function FetchListForComboControlPackRunType(ByVal filterArgs As IFilterArguments) As DataTable


        Dim selSQL As String
        Dim orderSQL As String
        Dim groupSQL As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                groupSQL = ""
                orderSQL = ""
                selSQL = "SELECT  [dbo].[PackrunType].PackrunTypeID As [ID], [dbo].[PackrunType].PackrunTypeDescription AS [Description] FROM [dbo].[PackrunType]"
                orderSQL = " ORDER BY [dbo].[PackrunType].PackrunTypeDescription ASC"

                If filterArgs Is Nothing Then
                    filterArgs = New FilterArguments()
                End If

                Dim filterPackrunTypes As List(Of DorleZa.Interfaces.Enumerators.PackrunTypeIndex) = (New Enumerators.PackrunTypeIndex() {Enumerators.PackrunTypeIndex.Purchase, Enumerators.PackrunTypeIndex.PrepackRetip}).ToList
                DirectCast(filterArgs, FilterArguments).FilterParameters.Add(New FilterParameter(TableName, "PackrunTypeID", DbType.Int32, filterPackrunTypes, "="))

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select


        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selSQL, whereSQL, orderSQL, groupSQL)
    End Function


    ''' <summary>
    ''' The field names are passed through GetMappedFieldNames before the uniqueness test, so the
    ''' check compares the columns as named in datTable; add further names to the array to widen the
    ''' test.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' use this as a template for fields you want tested for uniqueness
        Dim fieldNames() As String = {PackrunType.DISPLAY_FIELDNAME}
        fieldNames = GetMappedFieldNames(fieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so rows come back in whatever order the database returns them.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' The select list aliases each column to its display caption; the ordering is exactly the
    ''' orderBySql the caller supplies, and groupSQL stays empty.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' If no filter object passed in then create the default filter
        ' so that the default DeletedDate filter (if any) is always applied
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim selSQL As String
        Dim orderSQL As String
        Dim groupSQL As String

        Select Case filterArgs.OptionalStringArgument


            Case ""

                selSQL = "SELECT [dbo].[PackrunType].PackrunTypeID AS [ID], [dbo].[PackrunType].PackrunTypeDescription AS [Description], [dbo].[PackrunType].DeletedDate AS [Deleted Date], [dbo].[PackrunType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunType] "
                groupSQL = ""


            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selSQL, whereSQL, orderBySql, groupSQL)

    End Function

    ''' <summary>
    ''' On the direct database path no fetch names are defined, so every name ends in
    ''' NotImplementedException; only the provider path can return data.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClientServerDb, ISystemArguments.ClientTypeIndex.ClientServerOffline
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        '
        ' If no filter object passed in then create 
        '
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select

    End Function


    ''' <summary>
    ''' On the direct database path no method names are recognised, so the call returns False with
    ''' errmsg set rather than throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClientServerDb, ISystemArguments.ClientTypeIndex.ClientServerOffline
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Same pattern as the string overload: the provider handles mobile and offline clients, and
    ''' any other client gets False with errMsg naming the unsupported fetch.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MobileClientServerDb, ISystemArguments.ClientTypeIndex.ClientServerOffline
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Returns all records as a List of PackrunType objects. No Sort order is applied
    ''' </summary>
    ''' <returns>List of PackrunType objects with no sort order applied.</returns>
    Public Function ListAsPackrunTypes() As List(Of PackrunType)

        ' Passes Nothing instead of a new FilterArguments, so the constructor's default
        ' DeletedDate parameter is not added for this overload.
        Return ListAsPackrunTypes(Nothing)

    End Function

    'Some packrun functions have been specified in next line otherwise if overload is specified for listAsPackrunTypes() then flex grid is getting wrong field values
    Private Function ListAsPackrunTypes(ByVal filterArgs As IFilterArguments) As List(Of PackrunType)

        ' Runs the full OpenRecordSelect with the given filter and loads each row into its own
        ' PackrunType on the same transaction, so each list item can be saved or deleted on its
        ' own.
        Dim objList As New List(Of PackrunType)
        Dim datTable As DataTable

        Dim o As PackrunType

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        With filterArgs

            Using myCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, orderBy)
                datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
            End Using

            For Each datRow As DataRow In datTable.Rows
                o = New PackrunType(mSysArgs, mDbTransaction)
                o.OpenRecordByDataRow(datRow)
                objList.Add(o)
            Next
        End With

        Return objList

    End Function

    ''' <summary>
    ''' The base method chooses the columns from propertyList; each row is loaded through
    ''' OpenRecordByDataRow, so only the requested properties hold data from the query.
    ''' </summary>
    Public Function ListAsPackrunTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PackrunType)

        Dim objList As New List(Of PackrunType)

        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim o As PackrunType

        For Each datRow As DataRow In datTable.Rows

            o = New PackrunType(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(datRow)
            objList.Add(o)

        Next

        Return objList

    End Function

    ''' <summary>
    ''' Sets a DeletedDate filter with the "&gt;=" operator in place of the plain one, then runs the
    ''' in-memory PackrunTypes query.
    ''' </summary>
    Public Function PackrunTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunType)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.PackrunTypes(filterArgs)

    End Function

    ''' <summary>
    ''' Shadows hides every base member with this name, so a call through a base-class reference
    ''' reaches the base version, not this one.
    ''' </summary>
    Public Shadows Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function


    Public Shadows Function ListAsPackrunTypesByDeletedDate(ByVal value As Date) As List(Of PackrunType)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPackrunTypes(filterArgs)


    End Function

    Public Shadows Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    Public Shadows Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "New Methods"

    ''' <summary>
    ''' Each constructor forwards to the matching base constructor; the type-specific setup lives in
    ''' NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the wording used in delete messages such as "Packrun Type is currently assigned to ..."
    ''' and turns on DeletedDate handling for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = PackrunType.ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' Lists the same five columns, in the same order, as FieldNames.OpenRecordSelect and
    ''' mDataTableInit, so a column added to one must be added to the others.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  PackrunTypeID, PackrunTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunType]"

    End Function

    ''' <summary>
    ''' The setter creates a row first when none exists, copies the values in, then derives state
    ''' from them: OldId takes the loaded key, the object counts as new when the key is 0, and the
    ''' deleted flag follows DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal values As Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then
                Me.NewData()
            End If

            Data.RecordDataToDataRow(values, Me.mDataRow)
            OldId = Me.ID
            ' In Visual Basic, Nothing compared with an Integer means 0, so a key of 0 marks the
            ' object new and any other key marks it existing.
            mbIsNew = CType(mDataRow("PackrunTypeID"), Integer) = Nothing
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' These column defaults are what AddNew, InitDataRow and RecordData rely on for a fresh row:
    ''' key 0, empty description and EmptyDateValue; CreatedDateTime has no default, so it stays
    ''' DBNull until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim myCol As DataColumn    ' create a column object
        mDataTable = New DataTable()
        Dim myDT As DataTable = mDataTable

        myCol = New System.Data.DataColumn("PackrunTypeID", GetType(System.Int32))
        myCol.DefaultValue = 0
        myDT.Columns.Add(myCol)

        myCol = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
        myCol.DefaultValue = ""
        myDT.Columns.Add(myCol)

        myCol = New System.Data.DataColumn("DeletedDate", GetType(System.DateTime))
        myCol.DefaultValue = Constants.EmptyDateValue
        myDT.Columns.Add(myCol)

        myCol = New System.Data.DataColumn("CreatedDateTime", GetType(System.DateTime))
        myDT.Columns.Add(myCol)

        myCol = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte()))
        myCol.DefaultValue = Nothing
        myDT.Columns.Add(myCol)

    End Sub

    ''' <summary>
    ''' Combines the "&gt;=" DeletedDate filter with the fixed Purchase and PrepackRetip list of
    ''' FetchListForComboControlPackRunType.
    ''' </summary>
    Public Function FetchListForComboControlByPackRunType(ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        Return FetchListForComboControlPackRunType(filterArgs)

    End Function

    ''' <summary>
    ''' Each property stores a filter entry keyed by table and column through SetFilter, with "="
    ''' unless another operator is passed as the index argument; reading a property returns the
    ''' stored value or the given default when none is set.
    ''' </summary>
    Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every instance starts with the default DeletedDate parameter, which is why callers that
        ''' want a different filter call ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Setting Id("&gt;") = 5, for example, stores a PackrunTypeID filter with the "&gt;"
        ''' operator; reading returns 0 when no ID filter is set.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The description is sent as DbType.AnsiString, while the save command sends it as
        ''' DbType.String.
        ''' </summary>
        Public Overloads Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PackrunType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PackrunType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a from-to pair on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' These constants are the names stored in user filter definitions, so the values, not the
    ''' constant names, must stay stable.
    ''' </summary>
    Public Class FieldNames
        ' Note: FieldNames are Immutable. Immutable fields may be changed once they have been released into production
        '       The most common reason for changing a fieldName is a spelling correction.
        '       Any change to a FieldName could mean the user's filter definitions must be recreated

        Public Const Id As String = "PackrunTypeID"
        Public Const PackrunTypeId As String = "PackrunTypeID"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  PackrunTypeID, PackrunTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunType]"

        ' NOTE: For optimum performance the ToArray() function must be configged to return a static string array built at compile time
        Public Shared Function ToArray() As String()
            ' The order matches mDataTableInit; InitDataRow and GetFieldNames both use this array.
            Return New String() {"PackrunTypeID", "PackrunTypeDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
End Class
