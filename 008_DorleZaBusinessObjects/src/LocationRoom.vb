' Business object for one row of the LocationRoom table, plus helpers that move pallets between
' room locations. Each column property reads and writes a DataRow held in mDataRow. Web and
' web-service clients hand saves, deletes, lists and generic operations to
' mSysArgs.DalvaVanProvider. Other clients build the SQL here and run it through Data or mDb,
' using mbIsNew and OldId to choose between an insert and an update keyed on the old id and
' ConcurTimeStamp. Deletes pass DeleteRecordOK, which blocks while location rows or pallets point
' at the room, then DeleteChildren for the room's areas, while ReActivateRecord clears DeletedDate
' and then reactivates rows. The pallet methods work on a room area, row code and column code:
' ValidatePalletLocationHeights checks free heights, MovePalletsToNewLocation calls
' MovePalletToNewLocation once per pallet, and the two Fix methods renumber heights.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract>
Public Class LocationRoom
    Inherits BaseBusinessClass

#Region "Contants"
    ''' <summary>
    ''' Serves both as the description column's name and as the display field, so ValidateRecord,
    ''' the description filter, GetPropertysFieldName and DisplayMember all depend on it staying
    ''' equal to the real column name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LocationRoomDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, where DeleteRecordOK uses it as the subject of
    ''' its messages, and used directly in the text of DeleteRecord's generic error.
    ''' </summary>
    Public Const ClassNameToText As String = "Location Room"
    ''' <summary>
    ''' The bracketed name is concatenated into the insert, update and list SQL and is also the
    ''' table key under which FilterArguments stores every condition, so the two uses must name the
    ''' same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LocationRoom]"
#End Region

#Region " CONSTRUCTORS "

    ''' <summary>
    ''' All four constructors pass their arguments straight to the base. The methods below read the
    ''' system arguments and transaction back as mSysArgs and mDbTransaction and hand them to the
    ''' helper objects they create, though several helpers, such as the LocationRoomArea lookups,
    ''' are built from mSysArgs alone and so run outside that transaction.
    ''' </summary>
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

    ''' <summary>
    ''' Runs the base setup first and then sets two values: ClassNameAsWords, which DeleteRecordOK
    ''' uses in its 'is currently assigned to' messages, and UsesDeletedDate, which declares that
    ''' this table keeps the DeletedDate column that AddNew, the DeletedDate property and the list
    ''' filters work with.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " DATA ROW "

    ''' <summary>
    ''' Starts a fresh unsaved record. mbIsNew makes SaveRecord build an INSERT and read the new id
    ''' back, and OldId 0 means there is no stored row to match. The INSERT built by
    ''' CreateInsertDbCommand does not send CreatedDateTime, so the value stamped here from the
    ''' local clock lives only in this object. DeletedDate starts at EmptyDateValue so the
    ''' DeletedDate rule leaves the record undeleted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = CreateDataRow()
        Me.mDataRow("CreatedDateTime") = System.DateTime.Now
        Me.mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: every column keeps its value, but the id is
    ''' zeroed and mbIsNew set, so the next SaveRecord inserts a new row, and OldId 0 keeps the
    ''' update path away from the source row. Saving the copy unchanged fails
    ''' ValidateRecordUsingDatabase, because the copied LocationRoomCode already exists, so callers
    ''' must change the code first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        Me.mDataRow("LocationRoomId") = 0
    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by primary key. DBNull returns False before the cast; any other value must convert to
    ''' Integer or CType throws. The filter is cleared before the id is set, so only the id
    ''' condition is passed to the filter overload.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New LocationRoom.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a throwaway LocationRoom with the same system arguments and transaction only to take
    ''' a new row from its mDataTable, so newDataRow carries this class's column defaults. The base
    ''' overload then receives dataRow, that template row and the thirteen names from
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newDataRow As DataRow = New LocationRoom(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, LocationRoom.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Fixes the type argument of the base generic lookup as Integer, the type of LocationRoomId.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return LocationRoom.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Base code that asks for filter arguments gets this class's FilterArguments, so the filters
    ''' it builds start with the default deleted-date parameter added by that class's constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New LocationRoom.FilterArguments()
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        Return LocationRoom.FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Zero is refused with RecordNotFound before any query runs. Because CType(Nothing, Integer)
    ''' is 0 in Visual Basic, Nothing gets the same answer, while DBNull or a non-numeric string
    ''' throws from the cast. Any other id goes to OpenRecordByFilterArguments as a cleared filter
    ''' holding only the id condition.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New LocationRoom.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code rather than id, using a filter cleared before its single LocationRoomCode
    ''' condition is set. ValidateRecordUsingDatabase refuses any save that would give a second row
    ''' the same code.
    ''' </summary>
    Public Function OpenRecordByLocationRoomCode(ByVal locationRoomCode As String) As IMethodResult
        Dim filterArgs As New LocationRoom.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRoomCode("=") = locationRoomCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same code filter as OpenRecordByLocationRoomCode but only asks whether a match
    ''' exists; the row is not loaded into this object.
    ''' </summary>
    Public Function RecordExistsForLocationRoomCode(ByVal locationRoomCode As String) As Boolean
        Dim filterArgs As New LocationRoom.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRoomCode("=") = locationRoomCode
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " SAVE "

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves this room. Web and web-service clients hand the whole save to DalvaVanProvider.
    ''' Other clients validate, insert or update directly, read back the id and timestamp, audit
    ''' and broadcast.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The audit action is fixed from mbIsNew before anything runs, because the local path
        ' clears mbIsNew after a successful insert while SaveRecordAudit and Broadcast must still
        ' report an insert. On the web path the provider's Boolean decides between Successful and
        ' FailedDueToSystemError, and events are broadcast only on success; mbIsNew and OldId are
        ' left as they were on that path.
        Dim result As IMethodResult
        Dim returnMethodResult As IMethodResult = New MethodResult
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim auditAction As IObjectEvents.zalbeRexAction
        If mbIsNew = True Then
            auditAction = IObjectEvents.zalbeRexAction.RecordInserted
        Else
            auditAction = IObjectEvents.zalbeRexAction.RecordUpdated
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WEBCLIENT, ISystemArguments.ClientTypeIndex.WEBSERVICECLIENT

                'call the databases SaveRecordData, it will auto create a new sp call that will not use the code here
                Dim webResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, webResult.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Me.Broadcast(auditAction, ID)
                    End If
                    webResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    webResult.Result = IMethodResult.MethodResultStatus.FailedDueToSystemError
                End If
                result = webResult
            Case Else
                Me.ReOpenRequired = False 'initialise flag to ensure data is not reloaded unnecessarily
                ' Field checks and database checks add to one list, so the caller gets every
                ' problem at once: a missing description together with a duplicate code comes back
                ' as two entries in one MethodResult. Nothing is written while the list is
                ' non-empty.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns Successful without touching the database, auditing
                ' or broadcasting; ReOpenRequired stays False from the assignment above.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                'here we save the data into the database
                Try
                    ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and adds the
                    ' field parameters. An update's WHERE clause needs both LocationRoomId equal
                    ' to OldId and the ConcurTimeStamp this object loaded. A row changed or
                    ' deleted since the load therefore matches nothing, and ExecuteNonQuery
                    ' reports 0.
                    Dim sqlCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand) = 0 Then
                        'the record has already been modified or deleted by another user
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    ' After an insert, the batch's trailing SELECT has put SCOPE_IDENTITY() into
                    ' the ReturnId output parameter, which becomes the row's id. The timestamp is
                    ' read back on both paths, so the object holds the value its next update must
                    ' match. FieldNames.ConcurTimeStamp is a non-empty constant, so the Length
                    ' test always passes.
                    If mbIsNew = True Then mDataRow("LocationRoomId") = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
                    If LocationRoom.FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(LocationRoom.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp") 'the record has been saved, so get and set the new timestamp

                    ' SaveRecordAudit runs while the DataRow still holds its pending changes;
                    ' AcceptChanges afterwards makes the current values the row's original ones.
                    Me.SaveRecordAudit(auditAction)

                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(auditAction, ID)
                    End If
                    ' OldId now equals the saved id, so the next save's UPDATE places it in
                    ' @WhereId. mbIsNew is cleared only after every earlier step has succeeded, so
                    ' an exception anywhere above leaves the object still marked new.
                    Me.OldId = Me.ID
                    mbIsNew = False
                    returnMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception, whether from the database or from the SqlCommand cast in
                    ' SaveRecordDbCommandCreateAddParameters, becomes a MethodResult carrying it
                    ' rather than propagating. The ConcurrencyError exit above returns before
                    ' reaching here.
                    returnMethodResult = New MethodResult("Error Saving Location Room", ex)
                End Try
                result = returnMethodResult
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Applies a checked-list edit under a parent. Web clients pass every argument to the provider
    ''' unchanged. Locally the checked loop adds records through AddNew and SaveRecord(False), so
    ''' nothing is broadcast, and the unchecked loop deletes by id. The first failed save or delete
    ''' is returned at once, so the changes made earlier in the same call stay in the database
    ''' unless the caller's transaction is rolled back.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WEBCLIENT, ISystemArguments.ClientTypeIndex.WEBSERVICECLIENT

                'call the databases SaveRecordData, it will auto create a new sp call that will not use the code here
                Dim webResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, webResult.ErrorMessage) = True Then
                    webResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    webResult.Result = IMethodResult.MethodResultStatus.FailedDueToSystemError
                End If
                result = webResult
            Case Else
                ' CInt throws for a parentId that is not numeric, before any record is touched.
                Dim myParentId As Integer = CInt(parentId)

                'here we save the data into the database

                Dim filterArgs As LocationRoom.FilterArguments = New LocationRoom.FilterArguments()

                'save the checked items
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim iCheckedValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()

                        If RecordExists(filterArgs) = False Then
                            AddNew()

                            'no need to use the generic save record here, we can call the proc directly
                            Dim iResult As IMethodResult = SaveRecord(False)
                            If iResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return iResult
                            End If
                        End If
                    Next
                End With

                'delete the unchecked items
                With filterArgs
                    ' Each unchecked value is looked up by id in a cleared filter; a value with no
                    ' row is skipped silently, so unchecking an item that was already removed is
                    ' not an error.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim iUncheckedValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = iUncheckedValue

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and stays set after the loop, so
                            ' it also affects later DeleteRecord, DeleteChildren and
                            ' GetDeleteFilterArguments calls on the same instance.
                            EnforceDelete = True
                            ' Deletes through the base filter method with broadcasting off and
                            ' warnings ignored; any non-successful result ends the loop and is
                            ' returned as it is.
                            Dim iResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If iResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return iResult
                            End If
                        End If
                    Next
                End With
                result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
        Return result
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' mbIsNew picks the command while bIsInsert picks the timestamp parameter's direction.
    ''' SaveRecord passes mbIsNew as bIsInsert, which keeps the two in step; a caller must do the
    ''' same, or an INSERT is paired with an input timestamp or an UPDATE with an output-only one.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim sqlCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            sqlCommand = CreateInsertDbCommand(myDb)
        Else
            sqlCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, sqlCommand, bIsInsert)
        Return sqlCommand
    End Function

    ''' <summary>
    ''' The statement sends ten columns; LocationRoomId, CreatedDateTime and ConcurTimeStamp are not
    ''' sent. The trailing SELECT runs in the same batch, so SCOPE_IDENTITY() is the id this INSERT
    ''' just created. That SELECT fills the ReturnId and ConcurTimeStamp output parameters added by
    ''' SaveRecordDbCommandCreateAddParameters. Each column listed here needs a matching parameter
    ''' there.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        sb.Append("LocationRoomCode")
        sb.Append(", LocationRoomDescription")
        sb.Append(", FacilityId")
        sb.Append(", Columns")
        sb.Append(", ColumnCapacity")
        sb.Append(", CapacityValidation")
        sb.Append(", AllowRoomOnly")
        sb.Append(", AllowRowOnly")
        sb.Append(", DeletedDate")
        sb.Append(", IsCoolstoreMapRoom")

        sb.Append(") VALUES(")
        sb.Append(" @LocationRoomCode")
        sb.Append(", @LocationRoomDescription")
        sb.Append(", @FacilityId")
        sb.Append(", @Columns")
        sb.Append(", @ColumnCapacity")
        sb.Append(", @CapacityValidation")
        sb.Append(", @AllowRoomOnly")
        sb.Append(", @AllowRowOnly")
        sb.Append(", @DeletedDate")
        sb.Append(", @IsCoolstoreMapRoom")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE LocationRoomId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE " & TABLE_NAME & " SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet)
        sb.Append(" WHERE LocationRoomId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE LocationRoomId=@WhereId")
        Dim sqlCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, Me.OldId)
        Return sqlCommand
    End Function

    ''' <summary>
    ''' Adds one input per column the INSERT sends, plus the timestamp and ReturnId outputs. Values
    ''' are read through the properties, so the trimming done by the code and description setters is
    ''' what reaches the database.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "LocationRoomCode", DbType.String, LocationRoomCode)
        myDb.AddInParameter(myDbCommand, "LocationRoomDescription", DbType.String, LocationRoomDescription)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "Columns", DbType.Int32, Columns)
        myDb.AddInParameter(myDbCommand, "ColumnCapacity", DbType.Int32, ColumnCapacity)
        myDb.AddInParameter(myDbCommand, "CapacityValidation", DbType.Boolean, CapacityValidation)
        myDb.AddInParameter(myDbCommand, "AllowRoomOnly", DbType.Boolean, AllowRoomOnly)
        myDb.AddInParameter(myDbCommand, "AllowRowOnly", DbType.Boolean, AllowRowOnly)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "IsCoolstoreMapRoom", DbType.Boolean, IsCoolstoreMapRoom)
        ' Created on the SqlCommand itself, with its @ prefix and SqlDbType.Binary, rather than
        ' through myDb, so one parameter both feeds the UPDATE's WHERE test and carries back the
        ' new value. The cast ties this method to SqlClient: a command from any other provider
        ' throws InvalidCastException.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert = True Then
            param.Direction = ParameterDirection.Output 'the new value will be set into the object after save
        Else
            param.Direction = ParameterDirection.InputOutput 'the current value is checked against the record, then the new value is set into the object after save
            param.Value = ConcurTimeStamp
        End If
        ' Added for updates as well, where the UPDATE batch sets it to @WhereId; SaveRecord reads
        ' it back only when mbIsNew is set.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4) 'the new Id will be passed back through this parameter after an insert
    End Sub

#End Region

#Region " VALIDATE RECORD "

    ''' <summary>
    ''' Pure field checks with no database access. Each failure adds one result keyed by its column
    ''' name, so a record missing code, description and facility returns three entries.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(LocationRoomCode) = True Then errors.Add(New ValidateRecordResult("LocationRoomCode", "Code must be specified."))
        If String.IsNullOrEmpty(LocationRoomDescription) = True Then errors.Add(New ValidateRecordResult(LocationRoom.DISPLAY_FIELDNAME, "Description must be specified."))
        If FacilityId = 0 Then errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        'i have allowed for the UI hack for the coolstore map room creation to not enter columns and column capacity.
        If Columns = 0 AndAlso IsCoolstoreMapRoom = False Then errors.Add(New ValidateRecordResult("Columns", "Columns must be specified."))
        If ColumnCapacity = 0 AndAlso IsCoolstoreMapRoom = False Then errors.Add(New ValidateRecordResult("ColumnCapacity", "Column Capacity must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows that already use this code. On update, the Id &lt;&gt; condition excludes
    ''' the record itself; a new record's ID is 0, so only an id-0 row is excluded. Saving a new
    ''' room with code C1 while id 7 already holds C1 gives a count of 1 and the duplicate-code
    ''' error. The timestamp check then adds its own error when another save has changed the row
    ''' since it was loaded.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New LocationRoom.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRoomCode("=") = LocationRoomCode
            .Id("<>") = CInt(Me.ID)
        End With
        Dim existingCount As Integer = RecordCount(filterArgs)
        If existingCount > 0 Then errors.Add(New ValidateRecordResult("LocationRoomCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        'if the timestamp is current then there are no other over-lapping modifications - ok to proceed
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult(LocationRoom.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Matches OldId, not ID, together with the loaded timestamp: the same pair the UPDATE's WHERE
    ''' clause uses. A True result means that UPDATE should find its row unless another save lands
    ''' in between. FieldNames.ConcurTimeStamp is a non-empty constant, so the early return never
    ''' fires. For a new record OldId is 0 and ConcurTimeStamp is Nothing, and the answer rests on
    ''' the base IsTimeStampCurrent.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If LocationRoom.FieldNames.ConcurTimeStamp.Length = 0 Then Return True 'there is no timestamp value so there is no condition to check
        Dim filterArgs As New LocationRoom.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " DELETE "

    ''' <summary>
    ''' value.Equals(0) is True only for a boxed Integer zero, so a Long or String zero gets past
    ''' this guard and is handled later by OpenRecord's cast. The web path hands EnforceDelete and
    ''' ignoreWarnings to the provider and broadcasts only on success. The local path always calls
    ''' DeleteRecordOK with ignoreWarnings True, whatever the caller passed.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to delete " & ClassNameAsWords & " & record where LocationRoomId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WEBCLIENT, ISystemArguments.ClientTypeIndex.WEBSERVICECLIENT
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) = True Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.FailedDueToSystemError
                End If
                Return result
            Case Else
                Try
                    'open the record being deleted & get values for delete checking and broadcasting
                    Dim result As IMethodResult = OpenRecord(value)
                    ' A record that opens but whose DeletedDate is already earlier than the server
                    ' date, taken from mSysArgs.GetServerDate rather than the local clock, counts
                    ' as deleted. Without EnforceDelete the call then returns Successful without
                    ' repeating the delete or broadcasting. With EnforceDelete the checks, child
                    ' deletes and delete command all run again for such a record.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        'this record has already been deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Else
                        ' The order matters: a failed open returns its own result, DeleteRecordOK
                        ' must pass before DeleteChildren removes the room's areas, and the room's
                        ' own delete command runs last, so a refusal from the check stops the
                        ' whole delete before anything is removed.
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        'check to see if ok to delete
                        result = DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        'delete any children for this table
                        result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        'delete the record
                        Dim filterArgs As New LocationRoom.FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                        End With
                        ' The base CreateDeleteDbCommand builds the statement from a cleared
                        ' filter holding only this id; the count ExecuteNonQuery returns is not
                        ' examined.
                        Using sqlCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
                        End Using
                        RecordIsDeleted = True
                        'register an audit action for this deleted record(inc. blanking any new audits for this deleted record)
                        DeleteRecordAudit()
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                        'records being deleted and events broadcast - job done
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                Catch ex As System.Exception
                    ' SqlExceptions with this Number get a foreign-key style message from
                    ' CoreApplication. Any other exception gets the generic message.
                    If TypeOf ex Is SqlClient.SqlException Then
                        ' The enclosing TypeOf test makes this cast safe. In both branches the
                        ' original exception travels inside the returned MethodResult instead of
                        ' being rethrown.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Hands the base batch delete a new worker LocationRoom built from mSysArgs alone, without
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New LocationRoom(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a freshly constructed FilterArguments, whose only parameter is the default deleted-date
    ''' one added by its constructor; events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New LocationRoom.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Rooms have one child type here: LocationRoomArea, deleted through its room-id method within
    ''' the same transaction. EnforceDelete is copied across first, so a forced room delete also
    ''' forces the area deletes. Any exception becomes a failed MethodResult, which DeleteRecord
    ''' returns before the room itself is deleted.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim children As IMethodResult

            '1-M (LocationRoomArea)
            Dim roomArea As New LocationRoomArea(mSysArgs, mDbTransaction)
            roomArea.EnforceDelete = EnforceDelete
            children = roomArea.DeleteRecordsByLocationRoomId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If children.Result <> IMethodResult.MethodResultStatus.Successful Then Return children

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Location Room", ex)
        End Try
    End Function

#End Region

#Region " DELETE BY FK "

    ''' <summary>
    ''' Without EnforceDelete the filter keeps the deleted-date parameter its constructor adds. With
    ''' EnforceDelete the parameters are cleared first, leaving only the conditions the caller sets
    ''' next.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As LocationRoom.FilterArguments
        Dim filterArgs As New LocationRoom.FilterArguments
        If EnforceDelete = True Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every room with this FacilityId through the base filter method, with the filter
    ''' built by GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As LocationRoom.FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " RE-ACTIVATE DEACTIVATE DELETED RECORD "

    ''' <summary>
    ''' re-activate a soft deleted record ensuring new deleted date on record
    ''' is less than the original date soft deleted parent.  This will ensure 
    ''' it appears in the list of records for re-activation.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(value As Object)
        ' Works on a second LocationRoom opened by value, so this object's own row is left as it
        ' is. FieldNames.DeletedDate is a non-empty constant, so the early exit never fires.
        ' DeletedDate minus one minute is kept before it is cleared: for a room deleted at 10:30
        ' the date handed to ReActivateChildRecords is 10:29. A failed open or save throws
        ' ApplicationException before any child is touched; a save can fail when another room has
        ' since taken the same code.
        If LocationRoom.FieldNames.DeletedDate.Length = 0 Then Exit Sub 'nothing to do if it doesn't use the deleted date - get out now!
        Dim b As LocationRoom = New LocationRoom(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = b.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
        Dim originalTimestamp = b.DeletedDate.AddMinutes(-1)
        b.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = b.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalTimestamp)
    End Sub

    ''' <summary>
    ''' Finds the room's area through a LocationRoomId filter and reads only LocationRoomAreaId; if
    ''' none opens, the id stays 0 and rows are listed for area 0. Each returned row is reactivated
    ''' by its own ReActivateRecord, one at a time, and an exception from any row stops the loop and
    ''' leaves the later rows as they were.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        Dim locationRoomAreaId As Integer = 0
        Dim roomArea As LocationRoomArea = New LocationRoomArea(mSysArgs)
        With roomArea
            Dim filterArgs As New LocationRoomArea.FilterArguments
            filterArgs.LocationRoomId("=") = CInt(value)
            If .OpenRecordWithProperties(filterArgs, {"LocationRoomAreaId"}).IsSuccessful = True Then
                locationRoomAreaId = CInt(.ID)
            End If
        End With

        Dim rowHelper As LocationRow = New LocationRow(mSysArgs, mDbTransaction)
        Dim childRows As List(Of LocationRow) = rowHelper.ListAsLocationRowsByLocationRoomAreaId(locationRoomAreaId, originalDeletedDate)
        For Each item In childRows
            item.ReActivateRecord(item.ID)
        Next
    End Sub

#End Region

#Region " LINQ "

    ''' <summary>
    ''' The new FilterArguments carries only the default deleted-date parameter from its
    ''' constructor.
    ''' </summary>
    Public Function LocationRooms() As System.Linq.IQueryable(Of LocationRoom)
        Return LocationRooms(New LocationRoom.FilterArguments())
    End Function

    ''' <summary>
    ''' Returns an IQueryable over an array that is already filled in memory. The SQL runs here with
    ''' the given filter, and each row becomes its own LocationRoom through OpenRecordByDataRow. Any
    ''' Where or OrderBy a caller adds later therefore runs as LINQ to Objects, not in the database.
    ''' </summary>
    Private Function LocationRooms(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of LocationRoom)
        Dim lst As New List(Of LocationRoom)
        Dim dat As DataTable
        ' The column list matches FieldNames.OpenRecordSelect, so every DataRow passed to
        ' OpenRecordByDataRow carries all thirteen columns named in FieldNames.
        Dim sql As String = "SELECT  LocationRoomId, LocationRoomCode, LocationRoomDescription, FacilityId, Columns, ColumnCapacity, CapacityValidation, AllowRoomOnly, AllowRowOnly, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsCoolstoreMapRoom FROM " & TABLE_NAME
        Dim orderBy As String = String.Empty
        Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each nextRow As DataRow In dat.Rows
            Dim l As New LocationRoom(mSysArgs, mDbTransaction)
            l.OpenRecordByDataRow(nextRow)
            lst.Add(l)
        Next
        Return lst.ToArray.AsQueryable
    End Function

#End Region

#Region " LIST "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New LocationRoom.FilterArguments())
    End Function

    ''' <summary>
    ''' Web clients pass the whole filter to the provider. Locally only an empty
    ''' OptionalStringArgument is understood and any other value throws SystemException. The local
    ''' table has three columns, the id plus code and description under the display names Location
    ''' Room Code and Location Room Description, ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WEBCLIENT, ISystemArguments.ClientTypeIndex.WEBSERVICECLIENT
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sql As String, orderBySql As String, groupBy As String, filterWhere As String
                Select Case filterArgs.OptionalStringArgument
                    Case "" : sql = LIST_SQL : orderBySql = LIST_SQL_ORDER_BY : groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                filterWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, filterWhere, orderBySql, groupBy)
                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
                End Using
        End Select
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New LocationRoom.FilterArguments())
    End Function

    ''' <summary>
    ''' Produces ID and Code columns for a drop-down, grouped by id and code and ordered by code.
    ''' Two conditions are added to whatever the caller set: Id &gt; -1 on every call, and the
    ''' current user's facility restriction from FacilityUserHelper unless the caller already
    ''' filtered on FacilityId or OverrideUserFacilityMapping is True.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String, orderBySql As String, groupBy As String, filterWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = " GROUP BY LocationRoom.LocationRoomId" & _
                          vbCrLf & ", LocationRoom.LocationRoomCode"

                orderBySql = ""
                sql = "SELECT  [dbo].[LocationRoom].LocationRoomId As [ID], " & _
"[dbo].[LocationRoom].LocationRoomCode AS [Code] " & _
"FROM [dbo].[LocationRoom]"

                orderBySql = " ORDER BY [dbo].[LocationRoom].LocationRoomCode ASC"
                sql = "SELECT  [dbo].[LocationRoom].LocationRoomId As [ID], [dbo].[LocationRoom].LocationRoomCode AS [Code] FROM [dbo].[LocationRoom]"

                If filterArgs Is Nothing Then filterArgs = New LocationRoom.FilterArguments
                ' The cast expects a LocationRoom.FilterArguments; any other IFilterArguments
                ' throws InvalidCastException here.
                CType(filterArgs, LocationRoom.FilterArguments).Id(">") = -1
                ' The Any test compares each parameter's FieldName with FacilityId, so a
                ' FacilityId condition set by the caller, whatever its operator, counts as already
                ' filtered and the user's facilities are not added.
                If filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = LocationRoom.FieldNames.FacilityId) = False AndAlso Me.OverrideUserFacilityMapping = False Then
                    FacilityUserHelper.AddBusinessObjectFilterArgument(mSysArgs, filterArgs)
                End If
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        filterWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, filterWhere, orderBySql, groupBy)
    End Function

    ''' <summary>
    ''' Tests uniqueness within an already loaded DataTable only, not in the database. The
    ''' LocationRoomCode name is translated by GetMappedFieldNames before
    ''' Data.IsRecordUniqueInDataTable compares that column between the row and the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames() As String = {"LocationRoomCode"}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced before OptionalStringArgument is read, so this overload accepts
    ''' Nothing. The INNER JOIN to Facility drops any room whose FacilityId matches no Facility row.
    ''' The columns carry display aliases with spaces, such as [Column Capacity], and callers must
    ''' read them by those names.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New LocationRoom.FilterArguments
        Dim sql As String, groupBy As String, filterWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[LocationRoom].LocationRoomId AS [ID], " & _
                "[dbo].[LocationRoom].LocationRoomCode AS [Code], " & _
                "[dbo].[LocationRoom].LocationRoomDescription AS [Description], " & _
                "[dbo].[Facility].FacilityId, " & _
                "[dbo].[Facility].FacilityDescription AS [Facility], " & _
                "[dbo].[LocationRoom].Columns AS [Columns], " & _
                "[dbo].[LocationRoom].ColumnCapacity AS [Column Capacity], " & _
                "[dbo].[LocationRoom].CapacityValidation AS [Capacity Validation], " & _
                "[dbo].[LocationRoom].AllowRoomOnly AS [Allow Room Only], " & _
                "[dbo].[LocationRoom].AllowRowOnly AS [Allow Row Only], " & _
                "[dbo].[LocationRoom].DeletedDate AS [Deleted Date], " & _
                "[dbo].[LocationRoom].ConcurTimeStamp AS [Concur Time Stamp], " & _
                "[dbo].[LocationRoom].IsCoolstoreMapRoom AS [Is Coolstore Map Room] " & _
                "FROM [dbo].[LocationRoom] " & _
                " INNER JOIN dbo.[Facility] ON [dbo].[LocationRoom].[FacilityId] = dbo.[Facility].[FacilityId]"
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        filterWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, filterWhere, orderBySql, groupBy)
    End Function

    ''' <summary>
    ''' Locally there are no fetch names: the inner Select Case has only Case Else, so every name
    ''' throws SystemException naming this type. Only web and web-service clients can get a DataSet,
    ''' from the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WEBCLIENT, ISystemArguments.ClientTypeIndex.WEBSERVICECLIENT
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same shape as FetchDataSet, but a rejected name is reported through errmsg and a False
    ''' return rather than an exception; locally both overloads reject every name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WEBCLIENT, ISystemArguments.ClientTypeIndex.WEBSERVICECLIENT
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WEBCLIENT, ISystemArguments.ClientTypeIndex.WEBSERVICECLIENT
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
    ''' Passes a Nothing filter to the private overload, so what is selected rests on how
    ''' Data.CreateCommand treats a missing filter rather than on the default deleted-date parameter
    ''' that a new FilterArguments would carry.
    ''' </summary>
    Public Function ListAsLocationRooms() As List(Of LocationRoom)
        Return ListAsLocationRooms(filterArgs:=Nothing)
    End Function

    ''' <summary>
    ''' Same query and row-to-object loop as the private LocationRooms, returned as a List rather
    ''' than an IQueryable.
    ''' </summary>
    Private Function ListAsLocationRooms(ByVal filterArgs As IFilterArguments) As List(Of LocationRoom)
        Dim llst As New List(Of LocationRoom)
        Dim dat As DataTable
        Dim sql As String = "SELECT  LocationRoomId, LocationRoomCode, LocationRoomDescription, FacilityId, Columns, ColumnCapacity, CapacityValidation, AllowRoomOnly, AllowRowOnly, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsCoolstoreMapRoom FROM " & TABLE_NAME
        Dim orderBy As String = String.Empty
        Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each nextRow As DataRow In dat.Rows
            Dim l As New LocationRoom(mSysArgs, mDbTransaction)
            l.OpenRecordByDataRow(nextRow)
            llst.Add(l)
        Next
        Return llst
    End Function

    ''' <summary>
    ''' The ByFacilityId and ByDeletedDate helpers below all build the same kind of filter:
    ''' DeletedDate &gt;= the given date, which keeps rows whose DeletedDate falls on or after it,
    ''' plus FacilityId equal to the value where one is taken. Passing Now, for example, keeps rooms
    ''' whose DeletedDate has not yet passed. They differ only in which list or count method
    ''' receives the filter.
    ''' </summary>
    Public Function LocationRoomsByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of LocationRoom)
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return LocationRooms(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationRoomsByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of LocationRoom)
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsLocationRooms(filterArgs)
    End Function

    ''' <summary>
    ''' FetchListForComboControl sees the FacilityId set here and so does not add the user's
    ''' facility restriction.
    ''' </summary>
    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function LocationRoomsByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of LocationRoom)
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return LocationRooms(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationRoomsByDeletedDate(ByVal value As DateTime) As List(Of LocationRoom)
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsLocationRooms(filterArgs)
    End Function

    ''' <summary>
    ''' No FacilityId is set here, so FetchListForComboControl adds the user's facility restriction
    ''' unless OverrideUserFacilityMapping is True.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same filter the list helpers use.
    ''' </summary>
    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

    ''' <summary>
    ''' Get the list of location rooms changed after the given timestamp.
    ''' </summary>
    ''' <param name="timeStampVal">Grabs rows newer than timestamp.</param>
    ''' <returns>List(Of LocationRoom)</returns>
    ''' <remarks></remarks>
    Public Function GetLocationsForFreshQuality(ByVal timeStampVal As Byte(), ByVal facilityId As Integer?) As List(Of LocationRoom)
        ' Returns rooms whose ConcurTimeStamp compares greater than the given bytes, with no
        ' DeletedDate condition, so deleted rooms are included. Passing the value returned by
        ' GetMaxTimestamp yields rooms whose timestamp has since moved past it. A facilityId that
        ' is Nothing, 0 or negative adds no facility condition; a positive one is formatted into
        ' the SQL, so 4 appends ' AND LocationRoom.FacilityId = 4'. Rows become objects the same
        ' way as in LocationRooms.
        Try
            Dim query As String = "SELECT  LocationRoomId, LocationRoomCode, LocationRoomDescription, FacilityId, Columns, ColumnCapacity, CapacityValidation, AllowRoomOnly, AllowRowOnly, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsCoolstoreMapRoom FROM " & TABLE_NAME & " WHERE ConcurTimeStamp > @bin"

            ' The cast requires mSysArgs to be a Torvovia.Core.SystemArguments; any other
            ' ISystemArguments implementation throws InvalidCastException.
            Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, Torvovia.Core.SystemArguments).Db

            If facilityId.HasValue AndAlso facilityId > 0 Then
                query = query & String.Format(" AND LocationRoom.FacilityId = {0}", facilityId)
            End If

            Dim sqlCommand As DbCommand = db.GetSqlStringCommand(query)
            Dim param As DbParameter = sqlCommand.CreateParameter()
            param.Value = timeStampVal
            param.ParameterName = "bin"
            sqlCommand.Parameters.Add(param)
            Dim dat As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
            Dim lst As New List(Of LocationRoom)
            For Each nextRow As DataRow In dat.Rows
                Dim l As New LocationRoom(mSysArgs, mDbTransaction)
                l.OpenRecordByDataRow(nextRow)
                lst.Add(l)
            Next

            Return lst
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' returns the latest timestamp of location room.
    ''' </summary>
    ''' <returns>BYTE()</returns>
    ''' <remarks></remarks>
    Public Function GetMaxTimestamp() As Byte()
        ' Reads the highest ConcurTimeStamp in the LocationRoom table, deleted rows included, as a
        ' Byte array. The table name is written here without TABLE_NAME, and the SystemArguments
        ' cast below carries the same requirement as in GetLocationsForFreshQuality.
        Dim bin As Byte()
        Dim query As String = ("SELECT MAX(ConcurTimeStamp) FROM LocationRoom")

        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, Torvovia.Core.SystemArguments).Db

        Try
            Dim sqlCommand As DbCommand = db.GetSqlStringCommand(query)

            bin = Data.ExecuteScalar(mSysArgs, mDbTransaction, sqlCommand, DirectCast(Nothing, Byte()))

            Return bin

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a list of rooms which is marked as map rooms given a facility id.
    ''' </summary>
    ''' <param name="value">Facility Id</param>
    ''' <param name="deletedDate">Deleted date.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByFacilityIdIsMapRoom(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        ' Unlike FetchListForComboControlByFacilityId, a value of 0 or less sets no FacilityId, so
        ' the list then falls under the user's facility restriction in FetchListForComboControl.
        ' Either way only rooms with IsCoolstoreMapRoom True are listed.
        Dim filterArgs As New LocationRoom.FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        If value > 0 Then
            filterArgs.FacilityId("=") = value
        End If
        filterArgs.IsCoolstoreMapRoom("=") = True

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns one row per room area and location row for the facility's active rooms, active
    ''' meaning a DeletedDate later than the database's GetDate(). The two CTEs count column and
    ''' height links per location row, and isnull turns a row with no links into 0, so a row with 3
    ''' column links and no height links comes back with Columns 3 and Height 0. The inner joins
    ''' list a room only when it has an area with an orientation and a door location and at least
    ''' one location row.
    ''' </summary>
    Public Function FetchListForRoomMap(ByVal facilityId As Integer) As System.Data.DataTable

        'this function, which grabs all pallets, uses a left join on pallet table as opposed to an inner join. this is 
        'mostly due to the fact that it will be a hack to create a new stored proc just for this method used by the UI to 
        'populate the coolstore maps. This function does not do any sort of manipulation on the pallet data, does not 
        'do things like mixed skus, and therefore would be quite easy to add to 'usp_FetchLocationsSimple'. However, it will 
        'be used for other functions which will have increase the query's complexity therefore it is being put in here so 
        'that the coolstore map and list map call use the same query. otherwise if the same happens on the other function, 
        'one of them will have the left join while the other not anymore. if the DAL or the list map function using this one
        'is getting changed, just make sure that the coolstore map still has a left join on pallet.


        Dim query As String = String.Format("WITH cte_RowHeightCount AS (SELECT        COUNT(LocationRowToLocationHeightId) AS Height, LocationRowId
                                                                   FROM            LocationRowToLocationHeight
                                                                   GROUP BY LocationRowId), cte_RowColumnCount AS
    (SELECT        COUNT(LocationRowToLocationColumnId) AS Columns, LocationRowId
      FROM            LocationRowToLocationColumn
      GROUP BY LocationRowId)
    SELECT        LocationRoom.LocationRoomId, LocationRoom.LocationRoomCode, LocationRoom.LocationRoomDescription, LocationRoomOrientation.LocationRoomOrientationDescription, 
                              LocationRoomDoorLocation.LocationRoomDoorLocation, LocationRoomArea.X, LocationRoomArea.Y, LocationRow.LocationRowCode, LocationRow.LocationRowTypeId, LocationRoomArea.LocationRoomAreaId, isnull(cte_RowColumnCount_1.Columns,0) as [Columns],
                             isnull( cte_RowHeightCount_1.Height,0) as Height, LocationRoomArea.LocationRoomRowCodePositionID as RowCodePosition 
     FROM            cte_RowColumnCount AS cte_RowColumnCount_1 RIGHT OUTER JOIN
                              LocationRoom INNER JOIN
                              LocationRoomOrientation INNER JOIN
                              LocationRoomArea ON LocationRoomOrientation.LocationRoomOrientationId = LocationRoomArea.LocationRoomOrientationId INNER JOIN
                              LocationRoomDoorLocation ON LocationRoomArea.LocationRoomDoorLocationId = LocationRoomDoorLocation.LocationRoomDoorLocationId ON 
                              LocationRoom.LocationRoomId = LocationRoomArea.LocationRoomId INNER JOIN
                              LocationRow ON LocationRoomArea.LocationRoomAreaId = LocationRow.LocationRoomAreaId LEFT OUTER JOIN
                              cte_RowHeightCount AS cte_RowHeightCount_1 ON LocationRow.LocationRowId = cte_RowHeightCount_1.LocationRowId ON cte_RowColumnCount_1.LocationRowId = LocationRow.LocationRowId LEFT OUTER JOIN
                              LocationRoomRowCodePosition ON LocationRoomArea.LocationRoomRowCodePositionID = LocationRoomRowCodePosition.LocationRoomRowCodePositionID
WHERE LocationRoom.FacilityId = {0} AND LocationRoom.DeletedDate > GetDate()
     GROUP BY LocationRoom.LocationRoomId, LocationRoom.LocationRoomCode, LocationRoom.LocationRoomDescription, LocationRoomOrientation.LocationRoomOrientationDescription,
                              LocationRoomDoorLocation.LocationRoomDoorLocation, LocationRoomArea.X, LocationRoomArea.Y, LocationRow.LocationRowCode, LocationRow.LocationRowTypeId, LocationRoomArea.LocationRoomAreaId, cte_RowColumnCount_1.Columns, 
                              cte_RowHeightCount_1.Height, LocationRoomArea.LocationRoomRowCodePositionID
", facilityId)

        ' The facilityId is an Integer formatted into the query text; the same SystemArguments
        ' cast as in GetLocationsForFreshQuality applies.
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, Torvovia.Core.SystemArguments).Db

        Try
            Dim sqlCommand As DbCommand = db.GetSqlStringCommand(query)

            Dim dat As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)

            Return dat

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lists the pallets located in the named room of the given facility, one row per pallet and
    ''' location. CurrentLocation joins the room, row, column and height codes with spaces, so room
    ''' R1, row A, column 3 and height 2 gives 'R1 A 3 2'. The CTE represents each pallet by the
    ''' pallet line whose Weight is the highest for that pallet, and takes product, supplier, pack
    ''' date, harvest date and Units from that line.
    ''' </summary>
    Public Function GetPalletsFromRoom(ByVal roomCode As String, ByVal facilityId As Integer, ByVal errmsg As String) As Object
        'this function, which grabs all pallets, uses a left join on pallet table as opposed to an inner join. this is 
        'mostly due to the fact that it will be a hack to create a new stored proc just for this method used by the UI to 
        'populate the coolstore maps. This function does not do any sort of manipulation on the pallet data, does not 
        'do things like mixed skus, and therefore would be quite easy to add to 'usp_FetchLocationsFullList'. However, it will 
        'be used for other functions which will have increased the query's complexity therefore it is being put in here so 
        'that the coolstore map and room details call use the same query. otherwise if the same happens on the other function, 
        'one of them will have the left join while the other not anymore. if the DAL or the room detail function using this one
        'is getting changed, just make sure that the coolstore map still has a left join on pallet.


        Try
            ' In Visual Basic a Nothing string also equals String.Empty, so Nothing is refused by
            ' the same ArgumentException before any query is built.
            If roomCode = String.Empty Then
                Throw New ArgumentException("No room code supplied.")

            End If

            Dim query As String = "					WITH cte_RollupPallet AS (SELECT        p.PalletId, p.PalletNumber, Product.ProductId, SUM(PalletLine.Quantity) AS Units, Supplier.SupplierId, PalletLine.PackDate AS PackedDate, PalletLine.Weight AS PackWeight, p.PalletTypeId, 
                                                                                   p.FacilityId, p.PalletStatusId, PalletLine.HarvestDate
                                                          FROM            Pallet AS p INNER JOIN
                                                                                   PalletLine ON PalletLine.PalletId = p.PalletId INNER JOIN
                                                                                   Product ON PalletLine.ProductId = Product.ProductId INNER JOIN
                                                                                   Batch ON PalletLine.BatchId = Batch.BatchId INNER JOIN
                                                                                   Planting ON Batch.PlantingId = Planting.PlantingId INNER JOIN
                                                                                   SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN
                                                                                   Supplier ON SupplierModule.SupplierId = Supplier.SupplierId
                                                          WHERE        (PalletLine.PalletLineId =
                                                                                       (SELECT        TOP (1) PalletLineId
                                                                                         FROM            PalletLine AS p1
                                                                                         WHERE        (PalletId = p.PalletId) AND (Weight =
                                                                                                                       (SELECT        MAX(Weight) AS Expr1
                                                                                                                         FROM            PalletLine AS p2
                                                                                                                         WHERE        (p1.PalletId = PalletId))) AND (BatchId = Batch.BatchId)))
                                                          GROUP BY p.PalletId, Product.ProductId, Supplier.SupplierId, PalletLine.PackDate, p.FacilityId, p.PalletStatusId, p.PalletId, p.PalletNumber, PalletLine.Weight, p.PalletTypeId, PalletLine.HarvestDate)
    SELECT        Pallet_1.PalletNumber, LocationRoom.LocationRoomId, LocationRoom.LocationRoomCode, LocationRow.LocationRowId, LocationRow.LocationRowCode, LocationColumn.LocationColumnId, 
                              LocationColumn.LocationColumnCode, LocationHeight.LocationHeightId, LocationHeight.LocationHeightCode, LocationRoomArea.LocationRoomAreaId, cte_RollupPallet.Units, Product_1.ProductCode, Product_1.ExternalProductCode, Supplier_1.SupplierCode, 
                              cte_RollupPallet.PackedDate, cte_RollupPallet.PalletStatusId, PalletStatus.PalletStatusDescription, cte_RollupPallet.HarvestDate, LocationRoom.LocationRoomCode + ' ' + LocationRow.LocationRowCode + ' ' + CAST(LocationColumn.LocationColumnCode AS VARCHAR(10)) + ' ' + CAST(LocationHeight.LocationHeightCode AS VARCHAR(10)) AS CurrentLocation
     FROM            Pallet AS Pallet_1 INNER JOIN
                              LocationColumn ON Pallet_1.LocationColumnId = LocationColumn.LocationColumnId INNER JOIN
                              LocationHeight ON Pallet_1.LocationHeightId = LocationHeight.LocationHeightId INNER JOIN
                              LocationRoom ON Pallet_1.LocationRoomId = LocationRoom.LocationRoomId INNER JOIN
                              LocationRow ON Pallet_1.LocationRowId = LocationRow.LocationRowId INNER JOIN
                              LocationRoomArea ON Pallet_1.LocationRoomAreaId = LocationRoomArea.LocationRoomAreaId INNER JOIN
                              cte_RollupPallet AS cte_RollupPallet ON Pallet_1.PalletId = cte_RollupPallet.PalletId INNER JOIN
                              Product AS Product_1 ON cte_RollupPallet.ProductId = Product_1.ProductId INNER JOIN
                              Supplier AS Supplier_1 ON cte_RollupPallet.SupplierId = Supplier_1.SupplierId INNER JOIN
                              PalletStatus ON Pallet_1.PalletStatusId = PalletStatus.PalletStatusID AND Pallet_1.PalletStatusId = PalletStatus.PalletStatusID AND Pallet_1.PalletStatusId = PalletStatus.PalletStatusID
     WHERE LocationRoom.LocationRoomCode = @RoomCode AND LocationRoom.FacilityId = @FacilityId
     GROUP BY Pallet_1.PalletNumber, LocationRoom.LocationRoomId, LocationRoom.LocationRoomCode, LocationRoom.FacilityId,LocationRow.LocationRowId, LocationRow.LocationRowCode, LocationColumn.LocationColumnId, 
                              LocationColumn.LocationColumnCode, LocationHeight.LocationHeightId, LocationHeight.LocationHeightCode, LocationRoomArea.LocationRoomAreaId, cte_RollupPallet.Units, cte_RollupPallet.PackedDate, 
                              Product_1.ProductCode, Product_1.ExternalProductCode, Supplier_1.SupplierCode,cte_RollupPallet.PalletStatusId, PalletStatus.PalletStatusDescription, cte_RollupPallet.HarvestDate"

            Dim sqlCommand As DbCommand = mDb.GetSqlStringCommand(query)

            ' These bind the @RoomCode and @FacilityId placeholders; the query then runs through
            ' the ExecuteDataTable overload that takes no transaction.
            mDb.AddInParameter(sqlCommand, "@RoomCode", DbType.String, roomCode)
            mDb.AddInParameter(sqlCommand, "@FacilityId", DbType.Int32, facilityId)

            Return Data.ExecuteDataTable(mSysArgs, sqlCommand)
        Catch ex As Exception
            errmsg = "Get Pallets From Room :" & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Plain ID and Code list ordered by code. Unlike FetchListForComboControl it adds no Id
    ''' condition and no user facility restriction, so only the caller's own filter narrows it.
    ''' </summary>
    Public Function FetchListForComboControlWithNA(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String, orderBySql As String, groupBy As String, filterWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBySql = ""
                sql = "SELECT  [dbo].[LocationRoom].LocationRoomId As [ID], " & _
"[dbo].[LocationRoom].LocationRoomCode AS [Code] " & _
"FROM [dbo].[LocationRoom]"

                orderBySql = " ORDER BY [dbo].[LocationRoom].LocationRoomCode ASC"

                If filterArgs Is Nothing Then filterArgs = New LocationRoom.FilterArguments
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        filterWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, filterWhere, orderBySql, groupBy)
    End Function

    ''' <summary>
    ''' Builds a barcode table in memory without writing anything. Room and row ids are padded to
    ''' four digits; {0:0000} pads but never cuts, so 12 becomes 0012 while 12345 keeps five digits.
    ''' For room 12 the room barcode is l001200000; row 7 gets l001200070; and each column i from 1
    ''' to numberOfColumns gets room, row and i, so column 3 is l001200073 and column 12 is
    ''' l0012000712.
    ''' </summary>
    Public Function CreateRoomBarcodes(ByVal roomId As Integer, ByVal roomCode As String, ByVal numberOfColumns As Integer) As DataTable
        Dim dt As New DataTable

        Dim iRoomId As String = String.Format("{0:0000}", roomId)

        Dim dr As DataRow
        dt.Columns.Add("RoomBarcodeType")
        dt.Columns.Add("Barcode")
        dt.Columns.Add("LocationRowId")
        dt.Columns.Add("LocationRowCode")
        dt.Columns.Add("BarcodeDescription")
        dt.Columns.Add("FullPageBarcodeDescription")

        'ROOM
        dr = dt.NewRow
        dr("RoomBarcodeType") = CInt(RoomBarcodeType.Room)
        dr("Barcode") = String.Format("l{0}00000", iRoomId)
        dr("LocationRowId") = 0
        dr("LocationRowCode") = ""
        dr("BarcodeDescription") = roomCode
        dr("FullPageBarcodeDescription") = roomCode
        dt.Rows.Add(dr)

        'ROWS
        Dim roomArea As New LocationRoomArea(mSysArgs)
        Dim locationRoomAreaId As Integer
        ' As elsewhere in this class, the room's area is found by LocationRoomId and only its id
        ' is read. A room without an area leaves locationRoomAreaId at 0, and rows are then listed
        ' for area 0.
        With roomArea
            Dim filterArgs As New LocationRoomArea.FilterArguments
            filterArgs.LocationRoomId("=") = roomId
            If .OpenRecordWithProperties(filterArgs, {"LocationRoomAreaId"}).IsSuccessful = True Then
                locationRoomAreaId = CInt(.ID)
            End If
        End With

        ' Rows of that area are listed with Now as the date and sorted by their Location Row Code
        ' column before each becomes one row barcode followed by its column barcodes.
        Dim dt2 As DataTable = New LocationRow(mSysArgs).ListAsDataTableByLocationRoomAreaId(locationRoomAreaId, Now)
        Dim dv As DataView = New DataView(dt2)

        dv.Sort = "Location Row Code"
        For Each row As DataRow In dv.ToTable.Rows
            Dim locationRowId As Integer = row.NzInt("LocationRowId")
            Dim locationRowCode As String = row.NzStr("Location Row Code")

            'row
            dr = dt.NewRow
            Dim iRowId As String = String.Format("{0:0000}", locationRowId)
            dr("RoomBarcodeType") = CInt(RoomBarcodeType.Row)
            dr("Barcode") = String.Format("l{0}{1}0", iRoomId, iRowId)
            dr("LocationRowId") = locationRowId
            dr("LocationRowCode") = locationRowCode
            dr("BarcodeDescription") = locationRowCode
            dr("FullPageBarcodeDescription") = locationRowCode
            dt.Rows.Add(dr)

            'columns
            For i As Integer = 1 To numberOfColumns
                dr = dt.NewRow
                dr("RoomBarcodeType") = CInt(RoomBarcodeType.Column)
                dr("Barcode") = String.Format("l{0}{1}{2}", iRoomId, iRowId, i)
                dr("LocationRowId") = locationRowId
                dr("LocationRowCode") = locationRowCode
                dr("BarcodeDescription") = String.Format("{0} {1}", locationRowCode, i.ToString)
                dr("FullPageBarcodeDescription") = String.Format("{0} {1}", locationRowCode, i.ToString)
                dt.Rows.Add(dr)
            Next
        Next

        ' Sorting on LocationRowCode puts the room's own entry, whose row code is the empty
        ' string, ahead of every row entry, and keeps each row's entry next to its column entries,
        ' since they share the same code.
        Dim dv2 As New DataView(dt)
        dv2.Sort = "LocationRowCode"
        Return dv2.ToTable
    End Function

    ''' <summary>
    ''' Adds a Columns column to the ID and Code list and forces two conditions onto the caller's
    ''' filter: Id &lt;&gt; -1 and IsCoolstoreMapRoom = False, so map rooms never appear. No user
    ''' facility restriction is added, and the cast needs a LocationRoom.FilterArguments as in
    ''' FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlForHandheld(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String, orderBySql As String, groupBy As String, filterWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBySql = ""
                sql = "SELECT  [dbo].[LocationRoom].LocationRoomId As [ID], " & _
"[dbo].[LocationRoom].LocationRoomCode AS [Code], [dbo].[LocationRoom].Columns AS [Columns] " & _
"FROM [dbo].[LocationRoom]"

                orderBySql = " ORDER BY [dbo].[LocationRoom].LocationRoomCode ASC"

                If filterArgs Is Nothing Then filterArgs = New LocationRoom.FilterArguments
                CType(filterArgs, LocationRoom.FilterArguments).Id("<>") = -1
                CType(filterArgs, LocationRoom.FilterArguments).IsCoolstoreMapRoom("=") = False
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        filterWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, filterWhere, orderBySql, groupBy)
    End Function

#Region " GENERIC "

    ''' <summary>
    ''' Gathers every blocking reason before deciding, so a room with 3 location rows in its area
    ''' and 2 pallets gets two 'is currently assigned to' lines joined by vbCrLf in one message.
    ''' With a non-empty message the result keeps the RecordNotFound status it was created with,
    ''' which DeleteRecord treats as a refusal. Web clients get the provider's error and warning
    ''' text in the same object.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult = Nothing
        Dim returnMethodResult As New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WEBCLIENT, ISystemArguments.ClientTypeIndex.WEBSERVICECLIENT

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, returnMethodResult.ErrorMessage, returnMethodResult.WarningMessage, ignoreWarnings) = True Then

                    returnMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    returnMethodResult.Result = IMethodResult.MethodResultStatus.RecordNotFound
                End If

                result = returnMethodResult
            Case Else

                Dim selfName As String = ClassNameAsWords
                Dim roomAreaId As Integer = 0
                Dim assignedCount As Integer


                '1-M (LocationRow)

                'open the room area record to grab the id to check against 
                Dim roomArea As New LocationRoomArea(mSysArgs)
                With roomArea
                    Dim filterArgs As New LocationRoomArea.FilterArguments
                    filterArgs.LocationRoomId("=") = CInt(value)
                    ' Only the first area of the room is checked. With no area, roomAreaId
                    ' stays 0 and rows are counted for area 0.
                    If .OpenRecordWithProperties(filterArgs, {"LocationRoomAreaId"}).IsSuccessful = True Then
                        roomAreaId = CInt(.ID)
                    End If
                End With

                ' Rows belong to the room's area rather than to the room, so they are counted by
                ' the area id found above; pallets are counted by room id directly. Both counts
                ' pass the current local time as their date.
                Dim rowHelper As LocationRow = New LocationRow(mSysArgs, mDbTransaction) 'child table
                assignedCount = rowHelper.RecordCountByLocationRoomAreaId(roomAreaId, System.DateTime.Now)
                If assignedCount > 0 Then returnMethodResult.ErrorMessage &= selfName & " is currently assigned to " & assignedCount & " " & rowHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf


                '1-M (Pallet)

                Dim palletHelper As Pallet = New Pallet(mSysArgs, mDbTransaction) 'child table
                assignedCount = palletHelper.RecordCountByLocationRoomId(CType(value, Integer), System.DateTime.Now)
                If assignedCount > 0 Then returnMethodResult.ErrorMessage &= selfName & " is currently assigned to " & assignedCount & " " & palletHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf


                ' DeleteRecord always passes ignoreWarnings True, so for deletes an error-free
                ' check returns a new Successful result.
                If Len(returnMethodResult.ErrorMessage) > 0 Then
                    'avoid rest of test if there is an error
                    result = returnMethodResult
                ElseIf ignoreWarnings = True Then
                    'skip rest of test if just checking for warnings and default has just been overridden
                    result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(returnMethodResult.WarningMessage) > 0 Then
                    result = returnMethodResult
                Else
                    returnMethodResult.Result = IMethodResult.MethodResultStatus.Successful 'overridden by caller(code accessing this method) if anything else
                    result = returnMethodResult
                End If
        End Select
        Return result

    End Function

    Public Function FetchListForComboControlByDeletedDateWithNA(ByVal value As DateTime) As DataTable
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControlWithNA(filterArgs)
    End Function


    ''' <summary>
    ''' With showRoomArea False this is the FetchListForComboControl query, grouped by room id and
    ''' code. With True the query left-joins the areas, so a room with two areas yields two rows.
    ''' Map rooms then show the room code joined to the area code, R1 and A giving 'R1 - A', and
    ''' ISNULL falls back to the bare room code when the room has no area. The columns are then
    ''' named LocationRoomId and LocationRoomCode rather than ID and Code.
    ''' </summary>
    Public Function FetchListForComboControlLocationRoomArea(ByVal filterArgs As IFilterArguments, ByVal showRoomArea As Boolean) As DataTable
        Dim sql As String, orderBySql As String, groupBy As String, filterWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' This grouping names the area code and IsCoolstoreMapRoom because the CASE
                ' expression used when showRoomArea is True reads them; the other branch replaces
                ' it with the room-only grouping.
                groupBy = " GROUP BY LocationRoom.LocationRoomId" & _
                          vbCrLf & ", LocationRoom.LocationRoomCode" & _
                          vbCrLf & ", LocationRoomArea.LocationRoomAreaCode,IsCoolstoreMapRoom"

                orderBySql = ""
                sql = "SELECT  [dbo].[LocationRoom].LocationRoomId As [ID], " & _
"[dbo].[LocationRoom].LocationRoomCode AS [Code] " & _
"FROM [dbo].[LocationRoom]"

                orderBySql = " ORDER BY [dbo].[LocationRoom].LocationRoomCode ASC"


                If showRoomArea = True Then

                    sql = "SELECT LocationRoom.LocationRoomId" & _
            vbCrLf & ", CASE WHEN LocationRoom.IsCoolstoreMapRoom = 1 THEN ISNULL(LocationRoom.LocationRoomCode + ' - ' + LocationRoomArea.LocationRoomAreaCode, LocationRoom.LocationRoomCode)  ELSE LocationRoom.LocationRoomCode END AS LocationRoomCode" & _
            vbCrLf & "FROM LocationRoom LEFT OUTER JOIN" & _
             vbCrLf & " LocationRoomArea ON LocationRoom.LocationRoomId = LocationRoomArea.LocationRoomId"
                Else
                    groupBy = " GROUP BY LocationRoom.LocationRoomId" & _
                              vbCrLf & ", LocationRoom.LocationRoomCode"
                End If

                If filterArgs Is Nothing Then filterArgs = New LocationRoom.FilterArguments
                ' Same Id > -1 condition and user facility rule as FetchListForComboControl,
                ' applied to both shapes of the query.
                CType(filterArgs, LocationRoom.FilterArguments).Id(">") = -1
                If filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = LocationRoom.FieldNames.FacilityId) = False AndAlso Me.OverrideUserFacilityMapping = False Then
                    FacilityUserHelper.AddBusinessObjectFilterArgument(mSysArgs, filterArgs)
                End If
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        filterWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, filterWhere, orderBySql, groupBy)
    End Function

    Public Function FetchListForComboControlLocationRoomArea(ByVal value As Date, showAreas As Boolean) As DataTable
        Dim filterArgs As New LocationRoom.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControlLocationRoomArea(filterArgs, showAreas)
    End Function

#End Region

    ''' <summary>
    ''' Column-name constants shared by the filter, save and validation code. OpenRecordSelect and
    ''' ToArray list the same thirteen columns in the same order as the SELECTs in LocationRooms,
    ''' ListAsLocationRooms and GetLocationsForFreshQuality. A new column must be added to all of
    ''' them, to mDataTableInit and to GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "LocationRoomId"
        Public Const LocationRoomId As String = "LocationRoomId"
        Public Const LocationRoomCode As String = "LocationRoomCode"
        Public Const LocationRoomDescription As String = "LocationRoomDescription"
        Public Const FacilityId As String = "FacilityId"
        Public Const Columns As String = "Columns"
        Public Const ColumnCapacity As String = "ColumnCapacity"
        Public Const CapacityValidation As String = "CapacityValidation"
        Public Const AllowRoomOnly As String = "AllowRoomOnly"
        Public Const AllowRowOnly As String = "AllowRowOnly"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const IsCoolstoreMapRoom As String = "IsCoolstoreMapRoom"
        Public Const OpenRecordSelect As String = "SELECT  LocationRoomId, LocationRoomCode, LocationRoomDescription, FacilityId, Columns, ColumnCapacity, CapacityValidation, AllowRoomOnly, AllowRowOnly, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsCoolstoreMapRoom FROM [dbo].[LocationRoom]"

        Public Shared Function ToArray() As String()
            Return {"LocationRoomId", LocationRoomCode, LocationRoomDescription, FacilityId, Columns, ColumnCapacity, CapacityValidation, AllowRoomOnly, AllowRowOnly, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsCoolstoreMapRoom}
        End Function
    End Class

#Region " FILTER ARGUMENTS CLASS "

    ''' <summary>
    ''' Each property stores one condition through SetFilter, keyed by TABLE_NAME and the column,
    ''' with the operator passed as the optional index argument, so filterArgs.FacilityId("&gt;=") =
    ''' 3 records FacilityId &gt;= 3. The getters ignore the operator and return the stored value
    ''' for the column, or the given default of 0, an empty string, False, DateTime.MinValue or
    ''' Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " FILTERARGUMENTS "

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(LocationRoom.TABLE_NAME, "LocationRoomId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(LocationRoom.TABLE_NAME, "LocationRoomId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(LocationRoom.TABLE_NAME, "LocationRoomCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(LocationRoom.TABLE_NAME, "LocationRoomCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(LocationRoom.TABLE_NAME, LocationRoom.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(LocationRoom.TABLE_NAME, LocationRoom.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(LocationRoom.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(LocationRoom.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Columns(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(LocationRoom.TABLE_NAME, "Columns", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(LocationRoom.TABLE_NAME, "Columns", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ColumnCapacity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(LocationRoom.TABLE_NAME, "ColumnCapacity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(LocationRoom.TABLE_NAME, "ColumnCapacity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CapacityValidation(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(LocationRoom.TABLE_NAME, "CapacityValidation", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(LocationRoom.TABLE_NAME, "CapacityValidation", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property AllowRoomOnly(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(LocationRoom.TABLE_NAME, "AllowRoomOnly", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(LocationRoom.TABLE_NAME, "AllowRoomOnly", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property AllowRowOnly(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(LocationRoom.TABLE_NAME, "AllowRowOnly", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(LocationRoom.TABLE_NAME, "AllowRowOnly", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(LocationRoom.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(LocationRoom.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands both ends of the range to the base SetDateRange for the single DeletedDate column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(LocationRoom.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(LocationRoom.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(LocationRoom.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(LocationRoom.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(LocationRoom.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(LocationRoom.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property IsCoolstoreMapRoom(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(LocationRoom.TABLE_NAME, "IsCoolstoreMapRoom", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(LocationRoom.TABLE_NAME, "IsCoolstoreMapRoom", DbType.Boolean, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Every new instance starts with the parameter added by AddDefaultDeletedDateParameter.
        ''' Callers that do not clear the filter, such as DeleteAllRecords, the combo lists and
        ''' GetDeleteFilterArguments without EnforceDelete, carry that condition into their query.
        ''' </summary>
        Public Sub New()

            MyBase.New()

            AddDefaultDeletedDateParameter(LocationRoom.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#Region " NONE DB FIELDS "
    ''' <summary>
    ''' Not stored in the table. When True, FetchListForComboControl and
    ''' FetchListForComboControlLocationRoomArea leave out the user facility restriction from
    ''' FacilityUserHelper.
    ''' </summary>
    Public Property OverrideUserFacilityMapping As Boolean
#End Region


#Region " CUSTOM CODE "
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by the local ListAsDataTable path; its aliases with spaces are the column names
    ''' callers of that method read.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationRoomId, LocationRoomCode As [Location Room Code], LocationRoomDescription As [Location Room Description] FROM " & TABLE_NAME
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationRoomDescription"


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' UniqueDescription is the room code, so a LocationRoom shown in a list or message reads as
    ''' its LocationRoomCode.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' [Used for error message context]
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(LocationRoomCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Maps a property's member name to its column for filter expressions. ID maps to
    ''' LocationRoomId, and each other supported name is identical to its column. Facility,
    ''' OverrideUserFacilityMapping and any other member throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "LocationRoomId"
            Case "LocationRoomCode"
                Return "LocationRoomCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "FacilityId"
                Return "FacilityId"
            Case "Columns"
                Return "Columns"
            Case "ColumnCapacity"
                Return "ColumnCapacity"
            Case "CapacityValidation"
                Return "CapacityValidation"
            Case "AllowRoomOnly"
                Return "AllowRoomOnly"
            Case "AllowRowOnly"
                Return "AllowRowOnly"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "IsCoolstoreMapRoom"
                Return "IsCoolstoreMapRoom"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " PROPERTIES "

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "LocationRoomCode"
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, the same value new rows get from mDataTableInit, so code that
    ''' compares ID with 0 treats both as unsaved. Writing Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("LocationRoomId")) Then Return 0
            Return mDataRow("LocationRoomId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("LocationRoomId") = DBNull.Value
            Else
                mDataRow("LocationRoomId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' These four give base and UI code the same names the SQL above uses: the id column, the id
    ''' again as the value member, the description as display text, and the bracketed table name.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "LocationRoomId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "LocationRoomId"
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

#End Region

#End Region

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the DataRow column directly and trims on set, so ' C1 ' is stored as 'C1',
    ''' and the uniqueness check and the saved value both use the trimmed code. The attributes mark
    ''' it required, at most 10 characters and shown as Code.
    ''' </summary>
    <Required(ErrorMessage:="Code is required")>
    <StringLength(10)>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "LocationRoomCode")>
    Public Property LocationRoomCode() As String
        Get
            Return mDataRow("LocationRoomCode")
        End Get
        Set(value As String)
            mDataRow("LocationRoomCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Also trimmed on set and read through DISPLAY_FIELDNAME, so it follows that constant; the
    ''' attributes allow at most 50 characters.
    ''' </summary>
    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    Public Property LocationRoomDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Cache for the Facility property; it is reused while its ID matches FacilityId and cleared
    ''' when an open fails.
    ''' </summary>
    Private _facility As Facility
    <Required(ErrorMessage:="Facility is required")>
    <UIHint("DDLFacilitys")>
    <DisplayName("Facility")>
    <RadListFilterAttribute(True, 0)>
    <RadPropertyKey(TABLE_NAME, "FacilityId")>
    Public Property FacilityId As Integer
        Get
            Return mDataRow("FacilityId")
        End Get
        Set(value As Integer)
            mDataRow("FacilityId") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads lazily and follows FacilityId. The first read creates an empty Facility, and each
    ''' later read compares the cached ID with FacilityId and reopens on a mismatch: change
    ''' FacilityId from 5 to 8 and the next read opens facility 8. A FacilityId of -1, the default
    ''' of a new row, gives an empty AddNew facility with no query. A failed open clears the cache
    ''' and throws ApplicationException, so the next read tries again.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> Me.FacilityId Then
                    If Me.FacilityId = CType(-1, Integer) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.FacilityId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    <Required(ErrorMessage:="Columns is required")>
    <DisplayName("Columns")>
    <RadPropertyKey(TABLE_NAME, "Columns")>
    Public Property Columns() As Integer
        Get
            Return mDataRow("Columns")
        End Get
        Set(value As Integer)
            mDataRow("Columns") = value
        End Set
    End Property

    <Required(ErrorMessage:="Column Capacity is required")>
    <DisplayName("Column Capacity")>
    <RadPropertyKey(TABLE_NAME, "ColumnCapacity")>
    Public Property ColumnCapacity() As Integer
        Get
            Return mDataRow("ColumnCapacity")
        End Get
        Set(value As Integer)
            mDataRow("ColumnCapacity") = value
        End Set
    End Property

    <UIHint("CheckBox")>
    <DisplayName("Capacity Validation")>
    <RadPropertyKey(TABLE_NAME, "CapacityValidation")>
    Public Property CapacityValidation() As Boolean
        Get
            Return mDataRow("CapacityValidation")
        End Get
        Set(value As Boolean)
            mDataRow("CapacityValidation") = value
        End Set
    End Property

    <UIHint("CheckBox")>
    <DisplayName("Allow Room Only")>
    <RadPropertyKey(TABLE_NAME, "AllowRoomOnly")>
    Public Property AllowRoomOnly() As Boolean
        Get
            Return mDataRow("AllowRoomOnly")
        End Get
        Set(value As Boolean)
            mDataRow("AllowRoomOnly") = value
        End Set
    End Property

    <UIHint("CheckBox")>
    <DisplayName("Allow Row Only")>
    <RadPropertyKey(TABLE_NAME, "AllowRowOnly")>
    Public Property AllowRowOnly() As Boolean
        Get
            Return mDataRow("AllowRowOnly")
        End Get
        Set(value As Boolean)
            mDataRow("AllowRowOnly") = value
        End Set
    End Property

    ''' <summary>
    ''' Setting DateTime.MinValue stores EmptyDateValue instead. RecordIsDeleted follows the stored
    ''' value: any date other than EmptyDateValue marks the record deleted, even a future one.
    ''' ReActivateRecord undoes a deletion by setting EmptyDateValue.
    ''' </summary>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            If value = System.DateTime.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Read only: AddNew and loaded rows supply it, and neither save command sends it.
            ' Returning Nothing from a Date property yields Date's default, DateTime.MinValue, for
            ' a DBNull column.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' SaveRecord replaces this value after each insert or update, and both the UPDATE's WHERE
    ''' clause and IsTimeStampCurrent compare against it.
    ''' </summary>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing 'new rows have no timestamp allocated
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(value() As Byte)
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <UIHint("CheckBox")>
    <DisplayName("Is Coolstore Map Room")>
    <RadPropertyKey(TABLE_NAME, "IsCoolstoreMapRoom")>
    Public Property IsCoolstoreMapRoom() As Boolean
        Get
            Return mDataRow("IsCoolstoreMapRoom")
        End Get
        Set(value As Boolean)
            mDataRow("IsCoolstoreMapRoom") = value
        End Set
    End Property

    ''' <summary>
    ''' The setter rebuilds the object's state from a dictionary. A row is created if none exists,
    ''' and OldId takes the incoming id so the next UPDATE targets it. mbIsNew is True only for id
    ''' 0, and RecordIsDeleted is recomputed from DeletedDate as in its setter. The CInt on the raw
    ''' column throws if the dictionary leaves LocationRoomId as DBNull.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("LocationRoomId")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#Region " SERVER "

    Public ReadOnly Property LocationRows() As List(Of LocationRow)
        Get
            Dim helperLocationRow As New LocationRow(mSysArgs, mDbTransaction)
            Return New List(Of LocationRow)
        End Get
    End Property

#End Region

    'Temporary method to populate LocationRoom.mDataTable with RecordData code generated from CodeSmith field.DefaultValue
    Protected Overrides Sub mDataTableInit()
        ' Defines the columns, types and defaults every new row gets. Id 0 marks an unsaved
        ' record, FacilityId -1 is the value the Facility property treats as no facility, and
        ' strings start empty with flags False. DeletedDate starts at EmptyDateValue, so new rows
        ' are not deleted. CreatedDateTime has no default, and a default of Nothing leaves
        ' ConcurTimeStamp as DBNull, which its getter turns into Nothing.
        mDataTable = New System.Data.DataTable
        With mDataTable
            Dim column As System.Data.DataColumn
            column = New System.Data.DataColumn("LocationRoomId", GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New System.Data.DataColumn("LocationRoomCode", GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New System.Data.DataColumn("LocationRoomDescription", GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New System.Data.DataColumn("FacilityId", GetType(System.Int32))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New System.Data.DataColumn("Columns", GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New System.Data.DataColumn("ColumnCapacity", GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New System.Data.DataColumn("CapacityValidation", GetType(System.Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
            column = New System.Data.DataColumn("AllowRoomOnly", GetType(System.Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
            column = New System.Data.DataColumn("AllowRowOnly", GetType(System.Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
            column = New System.Data.DataColumn("DeletedDate", GetType(System.DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New System.Data.DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(column)
            column = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
            column = New System.Data.DataColumn("IsCoolstoreMapRoom", GetType(System.Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
        End With

    End Sub

    ''' <summary>
    ''' CreateRoomBarcodes stores these as integers in its RoomBarcodeType column, one value per
    ''' barcode level.
    ''' </summary>
    Public Enum RoomBarcodeType
        Room = 1
        Row = 2
        Column = 3
    End Enum


    ''' <summary>
    ''' Validates pallet locations height. 
    ''' </summary>
    ''' <param name="roomAreaCode">The room area code.</param>
    ''' <param name="row">The location row.</param>
    ''' <param name="column">The location column.</param>
    ''' <param name="startingHeight">Output. Get the value of the starting height.</param>
    ''' <param name="palletCount">Input. The number of heights to validate against.</param>
    ''' <param name="errmsg">Returns an error message (Database Exception e.g.).</param>
    ''' <returns>Returns TRUE if the number of heights greater than palletCount. Otherwise it is FALSE</returns>
    ''' <remarks></remarks>
    Public Function ValidatePalletLocationHeights(ByVal roomAreaCode As Integer, ByVal row As String, ByVal column As String, ByRef startingHeight As Integer, ByVal palletCount As Integer, ByRef errmsg As String, Optional trans As System.Data.Common.DbTransaction = Nothing) As Boolean
        ' One query returns two numbers: how many pallets sit in that column and the row's Height.
        ' The first goes into startingHeight, and True is returned when Height minus that count is
        ' at least palletCount; with Height 5, 3 pallets and palletCount 2 it returns True and
        ' startingHeight is 3. A row code with no match yields a NULL Height, and the CInt on it
        ' ends in the Catch with errmsg set and False returned.
        Dim heightFilled As Integer = 0
        Dim maximumHeight As Integer = 0

        Const query As String = "
                SELECT 
	                COUNT(Pallet.PalletID) AS HeightsFilled,
	                (SELECT LocationRow.Height
	                 FROM LocationRow
	                 WHERE
		                 LocationRow.LocationRowCode = @RowCode AND
		                 LocationRow.LocationRoomAreaID = @RoomAreaCode
	                ) AS MaximumHeight

                FROM Pallet
	                JOIN LocationRow
		                ON Pallet.LocationRowID = LocationRow.LocationRowID
	                JOIN LocationColumn
		                ON Pallet.LocationColumnID = LocationColumn.LocationColumnID

                WHERE
	                Pallet.LocationRoomAreaId = @RoomAreaCode AND
	                LocationRow.LocationRowCode = @RowCode AND
	                LocationColumn.LocationColumnCode = @ColumnCode
                ;
            "

        Try
            Dim sqlCommand As DbCommand = mDb.GetSqlStringCommand(query)

            mDb.AddInParameter(sqlCommand, "@RoomAreaCode", DbType.Int32, roomAreaCode)
            mDb.AddInParameter(sqlCommand, "@RowCode", DbType.String, row)
            mDb.AddInParameter(sqlCommand, "@ColumnCode", DbType.String, column)

            Dim dat As DataTable
            ' With a transaction the query runs inside it, so pallets moved earlier in the same
            ' transaction are counted.
            If trans IsNot Nothing Then
                dat = Data.ExecuteDataTable(mSysArgs, trans, sqlCommand)
            Else
                dat = Data.ExecuteDataTable(mSysArgs, sqlCommand)
            End If

            startingHeight = CInt(dat(0)("HeightsFilled"))
            maximumHeight = CInt(dat(0)("MaximumHeight"))

            Return (maximumHeight - startingHeight) >= palletCount

        Catch ex As Exception
            errmsg = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Moves single pallet to a new location.
    ''' </summary>
    ''' <param name="palletnumber">The pallet nubmer to move.</param>
    ''' <param name="roomAreaid">The room area id to move pallet to.</param>
    ''' <param name="row">The row to move the pallet to.</param>
    ''' <param name="column">The column to move the pallet to.</param>
    ''' <param name="height">The height to move the pallet to.</param>
    ''' <param name="errmsg">BYREF. Returns error message.</param>
    ''' <returns>TRUE if pallet move is successful. Otherwise it will return false.</returns>
    ''' <remarks></remarks>
    Public Function MovePalletToNewLocation(ByVal palletnumber As String, ByVal roomAreaid As Integer, ByVal row As String, ByVal column As String, ByVal height As Integer, ByRef errmsg As String, Optional ByVal unallocatePallets As Boolean = False, Optional ByVal trans As System.Data.Common.DbTransaction = Nothing) As Boolean
        ' Unless unallocatePallets is True, two checks run first: the target area, row, column and
        ' height must hold no pallet, and the pallet's FacilityId must match that of the room
        ' owning the area. Either failure throws, and the Catch turns it into errmsg and False.
        ' The update then resolves row, column and height ids from their codes and writes them,
        ' with the area and its room, to the pallet. The changed values, captured through OUTPUT,
        ' go to sp_CreatePalletLocationTransaction with the current AppUserId.
        Try
            If unallocatePallets = False Then
                Const validateQuery As String = "
                SELECT PalletNumber

                FROM Pallet
	                JOIN LocationRoomArea
		                ON Pallet.LocationRoomAreaID = LocationRoomArea.LocationRoomAreaID
	                JOIN LocationRow
		                ON Pallet.LocationRowID = LocationRow.LocationRowID
	                JOIN LocationColumn
		                ON Pallet.LocationColumnID = LocationColumn.LocationColumnID
	                JOIN LocationHeight
		                ON Pallet.LocationHeightID = LocationHeight.LocationHeightID

                WHERE
	                LocationRoomArea.LocationRoomAreaID = @RoomAreaID AND
	                LocationRow.LocationRowCode = @RowCode AND
	                LocationColumn.LocationColumnCode = @ColumnCode AND
	                LocationHeight.LocationHeightCode = @HeightCode
                ;
            "

                Dim sqlCommand As DbCommand = mDb.GetSqlStringCommand(validateQuery)

                mDb.AddInParameter(sqlCommand, "@PalletNumber", DbType.String, palletnumber)
                mDb.AddInParameter(sqlCommand, "@RoomAreaID", DbType.Int32, roomAreaid)
                mDb.AddInParameter(sqlCommand, "@RowCode", DbType.String, row)
                mDb.AddInParameter(sqlCommand, "@ColumnCode", DbType.String, column)
                mDb.AddInParameter(sqlCommand, "@HeightCode", DbType.String, height)

                Dim dat As DataTable
                dat = Data.ExecuteDataTable(mSysArgs, trans, sqlCommand)

                If dat.Rows.Count > 0 Then
                    Throw New Exception(String.Format("Pallet: {0} already exists in that location.", dat(0)(0)))
                End If

                ' Pairs the named pallet with the room that owns the target area and returns a row
                ' only when the two FacilityId values differ, so an empty result lets the move go
                ' ahead.
                Const validateFacilityMatch As String = "SELECT Pallet.Palletnumber, Pallet.FacilityId, LocationRoom.FacilityId from pallet 
                                               CROSS JOIN
                                               LocationRoom INNER JOIN
                                               LocationRoomArea on .locationroomarea.LocationRoomid = LocationRoom.LocationRoomId
                                               WHERE palletnumber = @PalletNumber AND  locationroomarea.LocationRoomAreaId = @RoomAreaID  AND Pallet.FacilityId <> LocationRoom.FacilityId"
                Dim sqlCommand2 As DbCommand = mDb.GetSqlStringCommand(validateFacilityMatch)
                mDb.AddInParameter(sqlCommand2, "@PalletNumber", DbType.String, palletnumber)
                mDb.AddInParameter(sqlCommand2, "@RoomAreaID", DbType.Int32, roomAreaid)

                Dim dat2 As DataTable
                dat2 = Data.ExecuteDataTable(mSysArgs, trans, sqlCommand2)

                If dat2.Rows.Count > 0 Then
                    Throw New Exception(String.Format("Pallet: {0} does not match location facility.", dat2(0)(0)))
                End If
            End If


            Dim movePalletQuery As String = "
                DECLARE @Pallets dbo.PalletLocation_TblType

                UPDATE Pallet

                SET 
                LocationRoomId = (
				        SELECT LocationRoomID
		                FROM LocationRoomArea
		                WHERE 
			                LocationRoomAreaID = @RoomAreaID
				    ),
	                LocationRoomAreaID = @RoomAreaID,
	                LocationRowID = (
		                SELECT LocationRowID
		                FROM LocationRow
		                WHERE 
			                LocationRowCode = @RowCode AND
			                LocationRoomAreaID = @RoomAreaID
	                ),
	                LocationColumnID = (
		                SELECT LocationColumnID
		                FROM LocationColumn
		                WHERE LocationColumnCode = @ColumnCode
	                ),
	                LocationHeightID = (
		                SELECT LocationHeightID
		                FROM LocationHeight
		                WHERE LocationHeightCode = @HeightCode
	                )
                OUTPUT inserted.PalletId, inserted.PalletNumber, inserted.LocationRoomId, inserted.LocationRoomAreaId, inserted.LocationRowId, inserted.LocationColumnID, inserted.LocationHeightId, inserted.PalletStatusId
	            INTO @Pallets
                WHERE PalletNumber = @PalletNumber;
                EXECUTE sp_CreatePalletLocationTransaction @Pallets, @AppUserId
            "

            ' Unallocating sets all five location ids to -1 and skips both checks, so only
            ' @PalletNumber and @AppUserId are bound below.
            If unallocatePallets = True Then
                movePalletQuery = "
                DECLARE @Pallets dbo.PalletLocation_TblType

                UPDATE Pallet
                SET 
                LocationRoomId = -1
                , locationRoomAreaId = -1
                , LocationRowId = -1
                , LocationColumnID = -1
	            , LocationHeightID = -1

                OUTPUT inserted.PalletId, inserted.PalletNumber, inserted.LocationRoomId, inserted.LocationRoomAreaId, inserted.LocationRowId, inserted.LocationColumnID, inserted.LocationHeightId, inserted.PalletStatusId
	            INTO @Pallets
                WHERE PalletNumber = @PalletNumber;
                EXECUTE sp_CreatePalletLocationTransaction @Pallets, @AppUserId

"
            End If

            Dim updateCommand As DbCommand = mDb.GetSqlStringCommand(movePalletQuery)

            mDb.AddInParameter(updateCommand, "@PalletNumber", DbType.String, palletnumber)
            mDb.AddInParameter(updateCommand, "@AppUserId", DbType.String, mSysArgs.AppUserId)

            If unallocatePallets = False Then
                mDb.AddInParameter(updateCommand, "@RoomAreaID", DbType.Int32, roomAreaid)
                mDb.AddInParameter(updateCommand, "@RowCode", DbType.String, row)
                mDb.AddInParameter(updateCommand, "@ColumnCode", DbType.String, column)
                mDb.AddInParameter(updateCommand, "@HeightCode", DbType.String, height)
            End If


            Dim rowsAffected As Integer = 0
            ' The batch runs through mDb directly, inside the given transaction when there is one.
            If trans IsNot Nothing Then
                rowsAffected = mDb.ExecuteNonQuery(updateCommand, trans)
            Else
                rowsAffected = mDb.ExecuteNonQuery(updateCommand)
            End If

            ' A count of zero or above one becomes an error message and False.
            If rowsAffected = 0 Then
                Throw New Exception(String.Format("Pallet: {0} was not found.", palletnumber))
            End If
            If rowsAffected > 1 Then
                Throw New Exception(String.Format("Unexpeded number of rows updated. Number of rows: {0}.", rowsAffected))
            End If

            Return True

        Catch ex As Exception
            errmsg = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Pieces together the multiple single pallet location move and apply necessary logic for racking location.
    ''' </summary>
    ''' <param name="roomAreaid">The room area id to move pallet to.</param>
    ''' <param name="row">The row to move the pallet to.</param>
    ''' <param name="column">The column to move the pallet to.</param>
    ''' <param name="height">The height to move the pallet to.</param>
    ''' <param name="isRacking">Indicate whether a location will be racked.</param>
    ''' <param name="palletsToMove">List of pallet numbers to move.</param>
    ''' <param name="errmsg">BYREF. returns an error message.</param>
    ''' <returns>TRUE if pallets are moved successfully. Otherwise it returns false.</returns>
    ''' <remarks></remarks>
    Public Function MovePalletsToNewLocation(ByVal roomAreaid As Integer, ByVal row As String, ByVal column As String, ByVal height As Integer, ByVal isRacking As Boolean, ByVal palletsToMove As List(Of String), ByRef errmsg As String, Optional trans As System.Data.Common.DbTransaction = Nothing) As Boolean
        ' Checks capacity for the whole list first, then moves the pallets one at a time to
        ' consecutive heights starting just above startingHeight. Without racking startingHeight
        ' is the count from the check, so with 3 pallets already in the column two new ones go to
        ' heights 4 and 5. With racking it becomes height minus 1, so a height of 7 places them at
        ' 7 and 8. The first failed move returns False with that move's errmsg, leaving earlier
        ' moves in place unless the caller's transaction is rolled back.
        Try
            Dim startingHeight As Integer = 0

            If ValidatePalletLocationHeights(roomAreaid, row, column, startingHeight, palletsToMove.Count, errmsg, trans) = True Then
                If isRacking Then
                    'starting height grabs the value of the current maximum height today. subtract it by 1 so it will become the correct
                    'array where pallets sould start.

                    startingHeight = height - 1
                End If

                For index As Integer = 0 To palletsToMove.Count - 1
                    If MovePalletToNewLocation(palletsToMove(index), roomAreaid, row, column, startingHeight + (index + 1), errmsg, False, trans) = False Then
                        Return False
                    End If
                Next index
            Else
                Return False
            End If

            Return True

        Catch ex As Exception
            errmsg = ex.Message
            Return False
        End Try

    End Function

    'rowCode passed as a character.
    Public Function FixPalletHeights(ByVal roomAreaId As Integer, ByVal rowCode As String, ByVal columnCode As String, ByRef errorMessage As String, Optional trans As System.Data.Common.DbTransaction = Nothing) As Boolean

        ' Closes gaps in one column. Pallets are read in LocationHeightCode order, and the pallet
        ' at position n, counting from 1, is moved to height n when it is not already there:
        ' heights 1, 4 and 6 become 1, 2 and 3, so the first pallet stays and the other two move.
        ' Each move goes through MovePalletToNewLocation with its checks on, and the first failure
        ' returns False.
        Try
            Const query As String = "
                SELECT 
	                PalletNumber,
	                LocationHeightCode
		
                FROM Pallet
	                JOIN LocationRow
		                ON Pallet.LocationRowID = LocationRow.LocationRowID
	                JOIN LocationColumn
		                ON Pallet.LocationColumnID = LocationColumn.LocationColumnID
	                JOIN LocationHeight
		                ON Pallet.LocationHeightID = LocationHeight.LocationHeightID

                WHERE
	                Pallet.LocationRoomAreaID = @RoomAreaCode AND
	                LocationRow.LocationRowCode = @RowCode AND
	                LocationColumn.LocationColumnCode = @ColumnCode

                ORDER BY LocationHeightCode;
            "

            Dim sqlCommand As DbCommand = mDb.GetSqlStringCommand(query)

            mDb.AddInParameter(sqlCommand, "@RoomAreaCode", DbType.Int32, roomAreaId)
            mDb.AddInParameter(sqlCommand, "@RowCode", DbType.String, rowCode)
            mDb.AddInParameter(sqlCommand, "@ColumnCode", DbType.String, columnCode)

            Dim dat As DataTable = Data.ExecuteDataTable(mSysArgs, trans, sqlCommand)

            If dat.Rows.Count > 0 Then
                For index As Integer = 1 To dat.Rows.Count
                    Dim row As DataRow = dat.Rows(index - 1)
                    If CInt(row("LocationHeightCode")) <> index Then
                        If MovePalletToNewLocation(CStr(row("PalletNumber")), roomAreaId, rowCode, columnCode, index, errorMessage, False, trans) = False Then
                            Return False
                        End If
                    End If
                Next
            End If

            Return True

        Catch ex As Exception
            errorMessage = "Fix Pallet Heights : " & ex.Message

            Return False

        End Try

    End Function

    'rowCode passed as a character.
    Public Function FixPalletHeightsRacking(ByVal roomAreaid As Integer, ByVal rowCode As String, ByVal columnCode As String, ByRef errorMessage As String) As Boolean

        ' Renumbers the pallets of one column band by band. The row and column are opened by code
        ' first, and the row's racking data gives one RackingHeight per band, taken in the order
        ' the table returns them. Pallets whose height lies above the total of earlier bands and
        ' at most that total plus this band's height are renumbered from the band's bottom. With
        ' bands of 3 and 2, pallets at heights 2 and 3 become 1 and 2, and a pallet at 5 becomes
        ' 4.
        Try
            Dim helperLocationRow As LocationRow
            helperLocationRow = New LocationRow(mSysArgs)
            With helperLocationRow
                Dim rowFilterArgs As New LocationRow.FilterArguments
                rowFilterArgs.LocationRoomAreaId("=") = roomAreaid
                rowFilterArgs.LocationRowCode("=") = rowCode
                Dim result As IMethodResult = .OpenRecordByFilterArguments(rowFilterArgs)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)
            End With

            Dim helperLocationColumn = New LocationColumn(mSysArgs)
            ' CInt throws for a non-numeric column code, and the Catch turns that into
            ' errorMessage and False.
            Dim result2 As IMethodResult = helperLocationColumn.OpenRecordByLocationColumnCode(CInt(columnCode))
            If result2.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result2.ErrorMessage)

            Dim locationRackingData As DataTable = helperLocationRow.FetchLocationRackingData(CInt(helperLocationRow.ID))

            Dim iPalletsFromRackingHeights As Integer = Aggregate s In locationRackingData Into Sum(CInt(s("RackingHeight")))

            Dim allpallets = New Pallet(mSysArgs).GetPalletsAtLocation(roomAreaid, CInt(helperLocationRow.ID), CInt(helperLocationColumn.ID))

            'reset the pallets field to 0 so it will not count the pallets according to its original description, but instead it will only count the pallets that
            'has been touched by the logic - make a new array in the process.
            Dim lastLocationCode As Integer = 0

            For Each xrow As DataRow In locationRackingData.Rows
                Dim currentRackingHeight = CInt(xrow("RackingHeight")) + lastLocationCode
                Dim locationpallets = (From i In allpallets
                                       Where i.LocationHeight.LocationHeightCode <= currentRackingHeight And i.LocationHeight.LocationHeightCode > lastLocationCode)

                Dim orderedPallets = (From i In locationpallets
                                      Order By i.LocationHeight.LocationHeightCode).ToList

                If orderedPallets IsNot Nothing Then
                    For index As Integer = 1 To orderedPallets.Count
                        Dim iPallet = orderedPallets(index - 1)
                        Dim iLocationHeightCode As Integer = lastLocationCode + index

                        ' Each target height code is looked up as a LocationHeight record to get
                        ' its id; the pallet is then saved through Pallet.SaveRecord, not
                        ' MovePalletToNewLocation, and a failed save throws, ending the whole
                        ' method with False.
                        Dim helper As New LocationHeight(mSysArgs)
                        Dim result As IMethodResult = helper.OpenRecordByLocationHeightCode(iLocationHeightCode)
                        iPallet.LocationHeightId = CInt(helper.ID)
                        Dim saveResult As IMethodResult = iPallet.SaveRecord()

                        If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Throw New Exception("Unable to save new pallet height - " & saveResult.ErrorMessage)
                        End If
                    Next

                    ' lastLocationCode grows by the band's RackingHeight after each band, even one
                    ' holding no pallets, so every band's range starts where the previous one
                    ' ended.
                    lastLocationCode += CInt(xrow("RackingHeight"))
                End If
            Next

            Return True

        Catch ex As Exception
            errorMessage = "Fix Pallet Heights Racking : " & ex.Message
            Return False

        End Try

    End Function

End Class
