Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Data.SqlClient

<DataContract()> _
Public Class PackrunCreationFrequency

    Inherits BaseBusinessClass

#Region " Constants "


    ' Used to specify the "DisplayMember" for this business object; use this constant when specifying the Datasource for a grid.
    Public Const DISPLAY_FIELDNAME As String = "PackrunCreationFrequencyDescription"

    ' Having this value available encourages use of this shared value when referencing the Class
    Public Const ClassNameToText As String = "Packrun Creation Frequency"

    Public Const TABLE_NAME As String = "[dbo].[PackrunCreationFrequency]"

    Public SkipDbUniquesness As Boolean ' Useful where we want to force a save to the mobile DB without re-validating unique request

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region " Class-Specific Methods "

    ' Get mandatory class-specific FilterArguments 
    ' - uses polymorphism to ensure the FilterArguments class (necessarily within this same file) is appropriate for this class.
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    Public Shared Overloads Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Returns the Property's DB FieldName. 
        ' Returns nothing if the Property is not a DB Field.
        Select Case m.Name
            Case "ID"
                Return FieldNames.PackrunCreationFrequencyId
            Case DISPLAY_FIELDNAME
                Return FieldNames.PackrunCreationFrequencyDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                ' Filtering on any property not listed here throws NotSupportedException. It does
                ' not return Nothing.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region " Overrides "

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' used to provide user friendly info once components retrieved
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PackrunCreationFrequencyDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PackrunCreationFrequencyId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PackrunCreationFrequencyId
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

#End Region

#Region " Properties "

    Public Overrides Property ID() As Object
        Get
            ' An id of DBNull reads as 0. Throughout this class 0 means no record: OpenRecord and
            ' DeleteRecord refuse it, and RecordData treats it as new.
            If IsDBNull(mDataRow(FieldNames.PackrunCreationFrequencyId)) Then Return 0
            Return mDataRow(FieldNames.PackrunCreationFrequencyId)
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PackrunCreationFrequencyId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackrunCreationFrequencyId) = Value
            End If
        End Set
    End Property

    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackrunCreationFrequencyDescription)>
    <System.ComponentModel.DisplayName("Description")>
    Public Property PackrunCreationFrequencyDescription() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' VB Trim returns an empty string for Nothing, so the row never holds Nothing from
            ' this setter. ValidateRecord then reports the empty description.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal Value As Date)
            ' Nothing, the default Date, is stored as EmptyDateValue. This gives one value that
            ' means "not deleted".
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' RecordIsDeleted is derived from the date on every set, so the two can't disagree.
            ' Any value other than EmptyDateValue marks the record as deleted.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so an unset value reads as Date.MinValue
            ' instead of throwing.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Date.MinValue
            Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#Region " Public Methods - Add / Clone / Exists / InitDataRow "

    Public Overrides Sub AddNew()
        ' AddNew discards any previous row. CreatedDateTime is set here in memory only, because
        ' the INSERT writes just the description and DeletedDate.
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        MyBase.RecordIsDeleted = False ' Logically this can't be deleted (yet!)
        mDataRow = CreateDataRow()
        ' Apply any default values here
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        ' The field values and audit dates are kept, but the id is zeroed and the record is marked
        ' new. The next save inserts a copy. The insert treats the timestamp as output only, so
        ' the copied timestamp is not sent.
        mDataRow(FieldNames.PackrunCreationFrequencyId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Returns true if any record matching FilterArgs exists.
        '     if FilterArgs specify an empty string then a SELECT is performed on all records.
        '     if the query resultset is empty then false is returned.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ' Default implementation; get an object by its ID; needed for LookupField et al.
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Copies any values from the supplied DataRow (which is necessarily a Select of all fields from this table.) into this Object's mDataRow
        Dim drOriginal As DataRow
        ' A new instance's table supplies a blank row with every column default. InitDataRow
        ' copies the listed fields from it together with the supplied row.
        drOriginal = (New PackrunCreationFrequency(mSysArgs, mDbTransaction).mDataTable.NewRow)
        InitDataRow(dataRow, drOriginal, FieldNames.ToArray)
    End Sub

    ' Get the ID of a record using it's Code
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Caters for retrieving a BusinessRecord using its primary key Id.
        ' We must therefore feed this value into a FilterArguments array and then call the TypeSpecific OpenRecordByFilterArguments.

        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        ' Use the supplied FilterArgs to obtain and return a Result
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByPackrunCreationFrequencyDescription( _
     ByVal packrunCreationFrequencyDescription As String _
    ) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackrunCreationFrequencyDescription("=") = packrunCreationFrequencyDescription
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForPackrunCreationFrequencyDescription( _
     ByVal packrunCreationFrequencyDescription As String _
    ) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackrunCreationFrequencyDescription("=") = packrunCreationFrequencyDescription
        End With
        Return Me.RecordExists(filterArgs)
    End Function

#End Region

#Region "   Save Methods "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveResult As MethodResult
        Dim bIsInsert As Boolean
        Dim soft As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        saveResult = New MethodResult

        If MyBase.mbIsNew Then
            soft = IObjectEvents.zalbeRexAction.SoftInsert
            bIsInsert = True
        Else
            soft = IObjectEvents.zalbeRexAction.SoftUpdate
            bIsInsert = False
        End If

        Select Case mSysArgs.ClientType
            ' Mobile and Cms clients hand the whole save to the data provider. No validation,
            ' concurrency check or audit from this method runs for them, and events are broadcast
            ' only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Cms
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(soft, ID)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

            Case Else
                ' ReOpenRequired is reset on every save attempt. It becomes True only when the
                ' update hits a concurrency conflict, which tells the caller to reload the record
                ' before retrying.
                MyBase.ReOpenRequired = False ' Start with False

                ' Field rules and database rules both run before the HasChanges test. A duplicate
                ' description or a stale timestamp is therefore reported even when nothing was
                ' edited.
                errors = Me.ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                ' When validation fails, nothing is written and ReOpenRequired stays False.
                If errors.Count > 0 Then ' Exit if any ValidateRecord errors
                    Return New MethodResult(errors)
                End If

                ' An unchanged record reports success without sending any SQL.
                If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Try
                    ' mbIsNew is passed as bIsInsert. This keeps the choice of INSERT or UPDATE in
                    ' step with the parameter directions set for the timestamp.
                    Dim myDbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A zero row count on the update means the WHERE on id and timestamp matched
                    ' nothing, so someone else changed or removed the row since it was read. The
                    ' SELECT assignments in the same batch add no rows to the count, and an insert
                    ' always reports one row.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrentWrite)
                    End If

                    ' Only an insert needs the new identity copied back. After an update the id is
                    ' already known.
                    If mbIsNew Then
                        ' Retrieve Id and Concurrency Timestamp (if any) after Insert
                        mDataRow(FieldNames.PackrunCreationFrequencyId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                    End If
                    ' This literal is never empty, so the timestamp is read back after every
                    ' insert and update. Without it the next update would send a stale timestamp
                    ' and fail as a concurrent write.
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Retrieve Concurrency Timestamp after Insert or Update
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges, while the DataRow still holds both its
                    ' changed values and its original values.
                    Me.SaveRecordAudit(soft)
                    mDataRow.AcceptChanges()

                    ' Broadcast to listeners
                    If broadCastEvents Then Broadcast(soft, ID)

                    ' Set OldId (as necessary) so that concurrency can be managed
                    OldId = ID
                    ' OldId was just set to the saved ID and the record is no longer new. The next
                    ' save therefore runs an UPDATE against this row.
                    mbIsNew = False
                    saveResult.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Handle specific issues here (such as concurrency warning) if necessary
                    saveResult = New MethodResult("Error Saving Packrun Creation Frequency", ex)
                End Try

                Return saveResult
        End Select
    End Function

    ' Save Check List Data
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Dim filterArgs As FilterArguments
        Dim ctr As Integer
        Dim savResult As IMethodResult
        Dim lngParentId As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Cms
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

            Case Else

                lngParentId = CType(parentId, Integer)

                filterArgs = New FilterArguments
                With filterArgs
                    For ctr = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CType(checkedValues(ctr), Integer)
                        .ClearFilterParameters()
                        .Id("=") = checkedId
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            savResult = Me.SaveRecord(False)
                            If savResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return savResult
                            End If
                        End If
                    Next ctr

                    For ctr = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CType(unCheckedValues(ctr), Integer)
                        .ClearFilterParameters()
                        .Id("=") = unCheckedId
                        If RecordExists(filterArgs) Then
                            ' invoke a Hard Delete of this record
                            MyBase.EnforceDelete = True
                            savResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If savResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return savResult
                            End If
                        End If
                    Next ctr

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

#End Region

#Region " Save Methods - Overridables "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCommand As System.Data.Common.DbCommand

        ' mbIsNew picks the statement, while bIsInsert picks the parameter directions. Both must
        ' agree, as they do when SaveRecord passes mbIsNew.
        If mbIsNew Then
            dbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            dbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New StringBuilder

        strSQL.Append("INSERT INTO [dbo].[PackrunCreationFrequency](")
        strSQL.Append(DISPLAY_FIELDNAME)
        strSQL.Append(", DeletedDate")
        strSQL.Append(") VALUES(")
        strSQL.Append(" @PackrunCreationFrequencyDescription")
        strSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY gives the identity created in this scope only, so an identity generated
        ' by a trigger on another table can't be returned as this row's id. Reading
        ' ConcurTimeStamp in the same batch gives the caller the value needed for its next update.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunCreationFrequency] WHERE PackrunCreationFrequencyId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim strSQL As New StringBuilder

        strSQL.Append("UPDATE [dbo].[PackrunCreationFrequency] SET ")
        strSQL.Append(SaveRecordUpdateSQLGet())
        ' The stored timestamp must still equal the one read with the record for this update to
        ' touch any row. This is the optimistic concurrency check; without it a later save would
        ' silently overwrite another user's edit.
        strSQL.Append(" WHERE PackrunCreationFrequencyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Provide Id and Concurrency Timestamp (if any) after Update
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunCreationFrequency] WHERE PackrunCreationFrequencyId=@WhereId")

        CreateUpdateDbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' The WHERE uses OldId, the id the record was loaded with, not the current ID. A change to
        ' ID in memory therefore can't redirect the update to another row.
        myDb.AddInParameter(CreateUpdateDbCommand, "WhereId", DbType.Int32, Me.OldId)

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter name comes from DISPLAY_FIELDNAME and must match
        ' @PackrunCreationFrequencyDescription in the insert SQL. The same constant is also used
        ' as the column name, so renaming it breaks both statements.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.PackrunCreationFrequencyDescription)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' Handle Concurrency Timestamp (mandatory use of nameOf "ConcurTimeStamp")
        Dim concurTimeStampParam As SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output only, because the row has none until it is written. On
        ' update the same parameter first supplies the old value for the WHERE and then receives
        ' the new value from the trailing SELECT.
        If bIsInsert Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else ' UPDATE
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = Me.ConcurTimeStamp
        End If

        ' now add the ReturnID parameter
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.PackrunCreationFrequencyDescription) Then
            errors.Add(New ValidateRecordResult(PackrunCreationFrequency.DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim fA As PackrunCreationFrequency.FilterArguments

        fA = New PackrunCreationFrequency.FilterArguments
        With fA
            .ClearFilterParameters()
            ' The description has already been trimmed by the property setter, so the duplicate
            ' check compares trimmed values. For example, " Daily " and "Daily" collide.
            .PackrunCreationFrequencyDescription("=") = Me.PackrunCreationFrequencyDescription
            ' Excluding the record's own id lets an existing record be saved under its unchanged
            ' description. A new record has ID 0, so the check is made against every row the
            ' filter covers.
            .Id("<>") = CType(Me.ID, Integer)
        End With

        If Me.RecordCount(fA) > 0 Then
            errors.Add(New ValidateRecordResult(PackrunCreationFrequency.DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale timestamp is returned as a validation error before any SQL runs. The WHERE in
        ' the update guards the gap between this check and the write.
        If Me.IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As PackrunCreationFrequency.FilterArguments

        ' This literal is never empty, so the timestamp check always runs.
        If "ConcurTimeStamp".Length = 0 Then Return True ' Change to False if you wish to Dis-Allow certain Objects/Classes for concurrency checking.

        filterArgs = New PackrunCreationFrequency.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The timestamp is compared against the row loaded as OldId. This is the same row the
            ' later UPDATE targets.
            .Id("=") = CType(Me.OldId, Integer)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region " Delete Methods (Overridable) "

    ''' <summary>
    ''' A value of 0 is rejected before any client-specific work, so no delete is ever attempted
    ''' without an id.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & Me.ClassNameAsWords & " & record where PackrunCreationFrequencyId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Cms
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, MyBase.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.SoftDelete, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

            Case Else

                Dim filterArgs As PackrunCreationFrequency.FilterArguments ' used for Deletion of Child Records
                Try
                    result = Me.OpenRecord(value)

                    ' A record whose DeletedDate is earlier than server time counts as already
                    ' soft deleted. It returns success with no SQL, unless EnforceDelete is set.
                    ' This test comes before the OpenRecord result is examined.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        ' deal with NOT Successful
                        Return result
                    ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not MyBase.EnforceDelete Then
                        ' Already Soft Deleted - Neither OK nor Warning
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    ' no records or soft-deletion or "OK Delete Warning" encountered, 
                    ' so perform a "Hard Delete" of the record... but first
                    ' check status of record itself AND any child records...

                    ' check OK to Delete (Warnings are always ignored here)
                    result = Me.DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with ignoreWarnings True, so only error conditions
                    ' can stop the delete at this point.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    ' Ok to delete so delete any Child Records (but no need to Broadcast AUDIT delete of Children)
                    result = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    ' Children are removed before the parent row, so that child rows referring to
                    ' this record don't block the parent's delete.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    ' Get a Command Object specific to the Concrete Object Type...
                    filterArgs = New PackrunCreationFrequency.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)

                        ' now get an independent Database Command Object (see Data-Access section of TechProgGuide)
                        Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            ' The row count of the delete isn't checked. Success is reported even
                            ' if the row had already gone.
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    ' record is now deleted, so..
                    MyBase.RecordIsDeleted = True

                    ' AUDIT: Write this instance to the MASTER LOG 
                    Me.DeleteRecordAudit()

                    ' everything has succeeded so broadcast event if requested
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.SoftDelete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    ' Exceptions matching this check are reported with the foreign-key constraint
                    ' message. Every other exception gets the generic delete message with its own
                    ' text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Packrun Creation Frequency' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Called before attempting to delete this object
        ' Use this function to verify that there are no objects that should prevent this object's deletion
        ' Use IgnoreWarnings to specify whether (supportable) Warning conditions can be ignored or not.

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Invalid)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Cms
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return result

            Case Else

                Dim sClassName As String = Me.ClassNameAsWords

                ' Deal with Error conditions
                If Len(result.ErrorMessage) > 0 Then
                    ' this object cannot be deleted
                    Return result
                End If

                ' With ignoreWarnings True, success is returned before any warning is looked at.
                ' Only an error message set earlier can still block the delete.
                If ignoreWarnings = True Then
                    ' OK To Delete
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(result.WarningMessage) > 0 Then
                    ' WARNING - not deleted unless warnings are ignored
                    Return result
                End If

                ' No Errors and no Warnings - return "OK To Delete"
                result.Result = IMethodResult.MethodResultStatus.Successful
                Return result
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PackrunCreationFrequency(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PackrunCreationFrequency.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' You must write your own method here if you specify a ChildrenArray (in the Control) for this object
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packrun Creation Frequency", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As PackrunCreationFrequency.FilterArguments
        Dim filterArgs As New PackrunCreationFrequency.FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' This literal is never empty, so the method never exits here.
        If "DeletedDate".Length = 0 Then Exit Sub

        Dim result As IMethodResult
        Dim dteDeletedDate As Date
        ' The record is reactivated through a separate instance, so this object's own row and
        ' state are left as they were.
        Dim updateInstance As New PackrunCreationFrequency(mSysArgs, mDbTransaction)

        ' A failed open or save throws ApplicationException rather than returning a result.
        ' Callers must catch it.
        result = updateInstance.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' The deleted time minus one minute is the cut-off passed to child reactivation. It
        ' catches children deleted in the same operation a little earlier than the parent. For
        ' example, a parent deleted at 10:30 gives a cut-off of 10:29.
        dteDeletedDate = updateInstance.DeletedDate.AddMinutes(-1)
        ' Writing EmptyDateValue through the property also sets RecordIsDeleted to False before
        ' the save.
        updateInstance.DeletedDate = Constants.EmptyDateValue

        result = updateInstance.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Children are reactivated only after the parent has been saved successfully.
        Me.ReActivateChildRecords(value, dteDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' You must write your own method here if you have Child Records which needs to be Reactivated

    End Sub

#End Region

#Region "   Fetch Methods"

    ' Shortcut to return all Packrun Creation Frequency records as a Generic List of PackrunCreationFrequencys 
    Public Function PackrunCreationFrequencys() As IQueryable(Of PackrunCreationFrequency)
        ' create a new FilterArgs to force a FULL RECORD list to be returned
        Return Me.PackrunCreationFrequencys(New FilterArguments)
    End Function

    ' Returns a full IQueryable List of all Packrun Creation Frequency records matching the specified FilterArguments
    Private Function PackrunCreationFrequencys(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunCreationFrequency)
        Dim rVal As New List(Of PackrunCreationFrequency)
        Dim dT As DataTable
        Dim packrunCreationFrequency As PackrunCreationFrequency

        Dim orderBySql As String = String.Empty
        Dim sql As String = FieldNames.OpenRecordSelect
        Using myCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dT = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        ' dT holds a list of all Packrun Creation Frequency records matching the passed filterArgs;
        ' convert each item of dT into an object and add to the generic list.
        For Each dR As DataRow In dT.Rows
            packrunCreationFrequency = New PackrunCreationFrequency(mSysArgs, mDbTransaction)
            packrunCreationFrequency.OpenRecordByDataRow(dR)   ' copies data values from the DB 
            rVal.Add(packrunCreationFrequency)
        Next

        ' The list is fully loaded before AsQueryable. Any further query runs in memory over these
        ' objects, not as SQL.
        Return rVal.ToArray.AsQueryable

    End Function

    ' Shortcut to return all Packrun Creation Frequency records as a Datatable 
    Public Overrides Function ListAsDataTable() As DataTable
        ' create a new FilterArgs to force a FULL RECORD list to be returned
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' The description alias contains spaces because it becomes the grid column header. The ID
    ''' column keeps its field name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunCreationFrequencyId, PackrunCreationFrequencyDescription As [Packrun Creation Frequency Description] FROM [dbo].[PackrunCreationFrequency]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunCreationFrequencyDescription"

    ' Returns a full Datatable List of all Packrun Creation Frequency records matching the specified FilterArguments
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim whereClause As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Cms
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' Only an empty OptionalStringArgument is supported. Any other value throws, so
                ' each new variant needs its own Case with its own SQL.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause, sqlOrderBy, sqlGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Used to Populate DropDownList Controls - Should only ever return 2 Columns
        ' Col[0] Value to Store   Col[1] Value to Display
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    ' Returns a full Datatable List of all Packrun Creation Frequency records matching the specified FilterArguments
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' Fetch List For ComboControl - Should only ever return 2 Columns
        ' e.g.Col[0] Value to Store   Col[1] Value to Display
        Dim sql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereClause As String

        Select Case filterArgs.OptionalStringArgument
            Case "" ' Default
                groupBySql = ""
                ' The combo needs exactly two columns, value then text. Adding a column would
                ' shift what a drop-down binds to.
                sql = "SELECT  [dbo].[PackrunCreationFrequency].PackrunCreationFrequencyId As [ID], [dbo].[PackrunCreationFrequency].PackrunCreationFrequencyDescription AS [Description] FROM [dbo].[PackrunCreationFrequency]"
                orderBySql = " ORDER BY [dbo].[PackrunCreationFrequency].PackrunCreationFrequencyDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereClause, orderBySql, groupBySql)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Uniqueness within a table uses the description only, mapped to the table's own column
        ' names before the rows are compared.
        Dim arrFields() As String = {PackrunCreationFrequency.FieldNames.PackrunCreationFrequencyDescription}
        arrFields = GetMappedFieldNames(arrFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, arrFields)
    End Function

    ' Default generic that returns a concrete collection of Packrun Creation Frequency Data.
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' Default appropriate for most objects (i.e. Do NOT use ORDER BY DISPLAYFIELDNAME) 
        Dim orderBySql As String = String.Empty
        ' An empty ORDER BY leaves row order to the database. Callers that need an order pass it
        ' through the other overload.
        Return FetchList(filterArgs, orderBySql)
    End Function

    ' This default implementation should be overridden to allow Custom Fetches which return a concrete collection of Packrun Creation Frequency Data.
    Public Overrides Overloads Function FetchList( _
     ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String _
    ) As Object

        ' Sets up Sql and calls the Core Function which returns the data
        Dim sql As String
        Dim groupBySql As String
        Dim whereClause As String

        If filterArgs Is Nothing Then filterArgs = New PackrunCreationFrequency.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The ID, Description, Deleted Date and Concur Time Stamp aliases are the column
                ' names callers of FetchList see. CreatedDateTime is not returned.
                sql = "SELECT [dbo].[PackrunCreationFrequency].PackrunCreationFrequencyId AS [ID], [dbo].[PackrunCreationFrequency].PackrunCreationFrequencyDescription AS [Description], [dbo].[PackrunCreationFrequency].DeletedDate AS [Deleted Date], [dbo].[PackrunCreationFrequency].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunCreationFrequency] "
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereClause, orderBySql, groupBySql)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Cms
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' Use a Case statement to handle various fetch types...
                Select Case fetchName 'To define more fetches then just add entries as necessary to the SELECT statement
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Cms
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                'Use a Case statement to handle various MethodName types... 'To define more methods then just add entries as necessary to the SELECT statement
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                End Select

                Return False ' failed
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Cms
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                'Use a Case statement to handle various fetch types... 'To define more FetchNames then just add entries as necessary to the SELECT statement
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                End Select

                Return False ' failed
        End Select

    End Function

    ' DATASET SHORTCUTS
    Public Function ListAsPackrunCreationFrequencys() As List(Of PackrunCreationFrequency)
        ' create a new (Blank) FilterArgs to force a FULL RECORD list to be returned
        Return Me.ListAsPackrunCreationFrequencys(Nothing)
    End Function

    ' Returns a full List of all Packrun Creation Frequency records matching the specified FilterArguments
    Private Function ListAsPackrunCreationFrequencys(ByVal filterArgs As IFilterArguments) As List(Of PackrunCreationFrequency)
        Dim rVal As New List(Of PackrunCreationFrequency)
        Dim dT As DataTable
        Dim packrunCreationFrequency As PackrunCreationFrequency

        Dim orderBySql As String = String.Empty
        Dim sql As String = FieldNames.OpenRecordSelect
        Using myCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dT = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        ' dT holds a list of all Packrun Creation Frequency records matching the passed filterArgs;
        ' convert each item of dT into an object and add to the generic list.
        For Each dR As DataRow In dT.Rows
            packrunCreationFrequency = New PackrunCreationFrequency(mSysArgs, mDbTransaction)
            packrunCreationFrequency.OpenRecordByDataRow(dR)   ' copies data values from the DB 
            rVal.Add(packrunCreationFrequency)
        Next

        Return rVal
    End Function


    ' DeletedDate shortcuts 
    Public Function PackrunCreationFrequencysByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunCreationFrequency)
        Dim filterArgs As New PackrunCreationFrequency.FilterArguments
        filterArgs.DeletedDate(">=") = value ' i.e. all those records above and include the specified value
        Return Me.PackrunCreationFrequencys(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PackrunCreationFrequency.FilterArguments
        filterArgs.DeletedDate(">=") = value ' i.e. all those records above and include the specified value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPackrunCreationFrequencysByDeletedDate(ByVal value As Date) As List(Of PackrunCreationFrequency)
        Dim filterArgs As New PackrunCreationFrequency.FilterArguments
        filterArgs.DeletedDate(">=") = value ' i.e. all those records above and include the specified value
        Return Me.ListAsPackrunCreationFrequencys(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PackrunCreationFrequency.FilterArguments
        filterArgs.DeletedDate(">=") = value ' i.e. all those records above and include the specified value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PackrunCreationFrequency.FilterArguments
        filterArgs.DeletedDate(">=") = value ' i.e. all those records above and include the specified value
        Return Me.RecordCount(filterArgs)
    End Function


#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = PackrunCreationFrequency.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region " Open Record / New Data "

    Public Overrides Function GetOpenRecordSelect() As String
        'This default code should suffice in most cases (but doesn't include parent records)
        Return FieldNames.OpenRecordSelect
    End Function

    ' Get all the data (record and dependents) for this Object
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Setting RecordData on an instance with no row first creates one, so the values have
            ' somewhere to land.
            If mDataRow Is Nothing Then
                NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the incoming data so that the update WHERE and the timestamp
            ' check target the loaded row.
            OldId = ID
            ' The record counts as new exactly when the incoming id is 0, which decides between
            ' INSERT and UPDATE on the next save.
            mbIsNew = (CType(mDataRow(FieldNames.PackrunCreationFrequencyId), Integer) = 0)

            ' Interpret new Deleted state via State functionality
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        Dim aDataColumn As DataColumn

        mDataTable = New DataTable

        With mDataTable

            aDataColumn = New DataColumn(FieldNames.PackrunCreationFrequencyId, GetType(Integer))
            ' The id defaults to 0, so a freshly created row reads as new.
            aDataColumn.DefaultValue = 0
            .Columns.Add(aDataColumn)

            aDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            aDataColumn.DefaultValue = ""
            .Columns.Add(aDataColumn)

            aDataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' New rows start as not deleted.
            aDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(aDataColumn)

            ' There is no default here, so a row not built through AddNew holds DBNull until it is
            ' loaded.
            aDataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(aDataColumn)

            aDataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            aDataColumn.DefaultValue = Nothing
            .Columns.Add(aDataColumn)
        End With

    End Sub

#End Region

#Region " FilterArguments Class "

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ' Allows Public access for Property ID such that..
        '     [Set] the FilterArguments to Filter on a required PackrunCreationFrequencyId.
        '     [Get] the value specified in a FilterArguments Filter.
        'This Property (by default) Defines the arithmetic operator to be "=" when creating the required Parameter
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset filter reads back as 0. The other properties read back as "",
                ' Date.MinValue or Nothing.
                Return GetFilterValue(Of Integer)(PackrunCreationFrequency.TABLE_NAME, FieldNames.PackrunCreationFrequencyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunCreationFrequency.TABLE_NAME, FieldNames.PackrunCreationFrequencyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [PackrunCreationFrequencyDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PackrunCreationFrequency.TABLE_NAME, PackrunCreationFrequency.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(PackrunCreationFrequency.TABLE_NAME, PackrunCreationFrequency.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PackrunCreationFrequency.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunCreationFrequency.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunCreationFrequency.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PackrunCreationFrequency.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunCreationFrequency.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunCreationFrequency.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PackrunCreationFrequency.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(PackrunCreationFrequency.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with the base default DeletedDate parameter already
            ' added.
            Me.AddDefaultDeletedDateParameter(PackrunCreationFrequency.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

#End Region

#Region " FieldNames Class "

    Public Class FieldNames
        ' Defines the fields of the PackrunCreationFrequency table.
        ' Use these Constants in all References to the table in other areas of the Business Layer
        '   e.g. SELECT * FROM PackrunCreationFrequency is frowned upon as the Ordinal Position of the fields
        '        is irrelevant and can change. I.e. 'SELECT Description FROM PackrunCreationFrequency' is safer.

        Public Const Id As String = FieldNames.PackrunCreationFrequencyId
        Public Const PackrunCreationFrequencyId As String = "PackrunCreationFrequencyId"
        Public Const PackrunCreationFrequencyDescription As String = "PackrunCreationFrequencyDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The columns are named explicitly so that the results don't depend on column order in the
        ''' table.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunCreationFrequencyId, PackrunCreationFrequencyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunCreationFrequency]"

        Public Shared Function ToArray() As String()
            Return New String() {PackrunCreationFrequency.FieldNames.PackrunCreationFrequencyId, _
                                 PackrunCreationFrequency.FieldNames.PackrunCreationFrequencyDescription, _
                                 PackrunCreationFrequency.FieldNames.DeletedDate, _
                                 PackrunCreationFrequency.FieldNames.CreatedDateTime, _
                                 PackrunCreationFrequency.FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

    ' An Enumeration of PackrunCreationFrequency fields may also be specified here if required
#Region " Enumeration "

    Public Enum PackrunCreationFrequencyIndex As Integer
        Undefined = 0
        Na = -1
        Daily = 1
    End Enum

#End Region

End Class
