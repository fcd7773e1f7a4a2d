Imports System.Linq
Imports System.Collections.Generic
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports System.ComponentModel
Imports System.Security.Principal
Imports System.Data.Common 'Required for db commands
Imports System.Data.SqlClient  'Option for EntLib 4 or DB Specific Data Classes
Imports Microsoft.Practices.EnterpriseLibrary.Data  'Required for EntLib 4.0

Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' One row of the despatch status table, held in mDataRow. Deletion is normally soft through
''' DeletedDate, and every save is checked against ConcurTimeStamp.
''' </summary>
<DataContract()>
Public Class DespatchStatus
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This name is used as the data column, the SQL column, the insert parameter and the filter
    ''' field, so changing it changes all of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchStatusDescription"
    ''' <summary>
    ''' Used as ClassNameAsWords in user messages such as delete refusals.
    ''' </summary>
    Public Const ClassNameToText As String = "Despatch Status"   'AndAlso db create scriptor

    'Flag is NOT usual usage, can be turned on in client GUI code if and where necessary
    'by default this flag will always be set to false
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The description alias becomes the column heading in list tables.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchStatusID, DespatchStatusDescription As [Despatch Status Description] FROM [dbo].[DespatchStatus]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchStatusDescription"

    Public Enum DespatchStatusIndex
        Invalid = 5 ' value not given by any caller (3 is Loaded, 4 is Despatch.DespatchStatusList.Closed)
    End Enum


#Region " Generated Properies and Method for Class"

    ''' <summary>
    ''' The bracketed form is also used as the table part of every filter key, so it must match what
    ''' FilterArguments passes.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchStatus]"

#Region " Implement IBaseBusinessClass "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New DespatchStatus.FilterArguments
    End Function

    ''' <summary>
    ''' Only these property names can be used in filter expressions. Any other name throws
    ''' NotSupportedException naming the property.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "DespatchStatusID"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False 'use rule false = use specfic ui
        End Get
    End Property

    ''' <summary>
    ''' Returns unique string description of the Object
    ''' </summary>
    ''' <returns>Single String description of Object unique to the table</returns>
    ''' <remarks>Obviously this is specific to the object and must be overridden</remarks>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Returns unique string description of the Object
    ''' </summary>
    ''' <returns>Single String description of Object unique to the table</returns>
    ''' <remarks>Obviously this is specific to the object and must be overridden</remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.DespatchStatusDescription)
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
            Return "DespatchStatusID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DespatchStatusID"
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

    ''' <summary>
    ''' ID of the current DespatchStatus.  This is used as a Primary Key for the DespatchStatus
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value used for new and cloned records.
            If IsDBNull(mDataRow("DespatchStatusID")) Then
                Return 0
            Else
                Return mDataRow("DespatchStatusID")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("DespatchStatusID") = DBNull.Value
            Else
                mDataRow("DespatchStatusID") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Description of the current DespatchStatus
    ''' </summary>
    <DisplayName("Description"), _
    RadPropertyKey("[dbo].[DespatchStatus]", "DespatchStatusDescription"), _
    StringLength(50), Required(ErrorMessage:="Description is required")> _
    Public Property DespatchStatusDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed before storing, so "  Packed " is saved and compared as
            ' "Packed". An all-space value becomes empty and then fails ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Deleted Date of the current DespatchStatus
    ''' </summary>
    <DisplayName("Deleted Date"), _
    RadPropertyKey("[dbo].[DespatchStatus]", "DeletedDate"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' A Date compared with Nothing is Date.MinValue, so an unset date is stored as
            ' EmptyDateValue instead.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is recalculated on every set, so assigning EmptyDateValue is how a
            ' record is marked active again.
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value

        End Set
    End Property

    ''' <summary>
    ''' Created Date of the current DespatchStatus
    ''' </summary>
    <DisplayName("Created Date Time"), _
    RadPropertyKey("[dbo].[DespatchStatus]", "CreatedDateTime"), _
      DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
       Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so it stays DBNull until AddNew or a load
            ' fills it. In that state this returns Nothing, i.e. Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property


    ''' <summary>
    ''' Concur Time Stamp of the current DespatchStatus
    ''' </summary>
    <DisplayName("Concur Time Stamp"), _
    RadPropertyKey("[dbo].[DespatchStatus]", "ConcurTimeStamp"), _
      UIHint("HiddenInput")> _
       Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new record has no timestamp until its first insert reads one back.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    'Child Links
    Public ReadOnly Property Despatchs() As List(Of Despatch)
        Get
            ' Each access runs a fresh query, so cache the list rather than reading this property
            ' in a loop. CreatedDateTime is passed as the date argument.
            Dim linkObject As Despatch = New Despatch(mSysArgs, mDbTransaction)
            Return linkObject.ListAsDespatchsByDespatchStatusId(ID, CreatedDateTime)
        End Get
    End Property


    ''' <summary>
    ''' Add new record handler for the class
    ''' </summary>
    ''' <remarks>
    ''' Performs everything needed for a new record including setting the record defaults
    ''' </remarks>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' AddNew replaces the current row with a fresh one from the defaulted table. The INSERT
        ' sends only the description and DeletedDate, so the CreatedDateTime set below is not part
        ' of the insert.
        mDataRow = CreateDataRow()

        'Set the record defaults not set by user
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue


    End Sub

    ''' <summary>
    ''' Clones a DespatchStatus
    ''' </summary>
    Public Overrides Sub Clone()
        ' Resetting the key to 0 and mbIsNew makes the next save an INSERT. The description, dates
        ' and timestamp are kept from the source row.
        mbIsNew = True
        OldId = 0
        mDataRow("DespatchStatusID") = 0

    End Sub


    ''' <summary>
    ''' Checks if record exists for supplied FilterArguments
    ''' </summary>
    ''' <param name="filterArgs">Object containing Filter Arguments (BaseFilterArguments) (Mandatory)</param>
    ''' <returns>Boolean True or False</returns>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' Checks if record exists for specfied pkId value
    ''' </summary>'''
    ''' <param name="pkIdValue">Mandatory</param>
    ''' <returns>Boolean True or False</returns>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' Nothing converts to 0 under CInt, so it checks for key 0 rather than returning False. A
        ' non-numeric value throws InvalidCastException.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' Creates an empty DataRow in datTable and populates with default values
    ''' </summary>
    ''' <param name="dataRow">Definition for a DataRow containing new table structure and default values(ByRef Mandatory)</param>
    ''' <remarks>
    ''' dataRow is instantiated from within this method
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a row from a table built by mDataTableInit, so the row
        ' carries the column defaults.
        Dim lobjInitialisedTable As DespatchStatus = New DespatchStatus(mSysArgs, mDbTransaction)
        Dim lDataRow As DataRow = lobjInitialisedTable.mDataTable.NewRow
        Me.InitDataRow(dataRow, lDataRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Fetches the id by the unique code
    ''' </summary>
    ''' <param name="value">value of unique code</param>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    ''' <summary>
    ''' Array of Field Names 
    ''' </summary>
    ''' <returns>String array of field names</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Open the record based on the key fields
    ''' </summary>
    ''' <param name="value">primary key field to load from</param>
    ''' <returns>MethodResult Object with a Result value of MethodResultStatus Enum</returns>
    ''' <remarks>If more than one match occurs for the requested record, then only the first is returned</remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' Nothing also converts to 0 and gets the warning result, not an exception.
        If (CType(value, Integer) = 0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Open the record based on the supplied filter
    ''' </summary>
    ''' <param name="filterArgs">Object containing Filter Arguments (BaseFilterArguments) (Mandatory) </param>
    ''' <returns>MethodResult Object with a Result value of MethodResultStatus Enum</returns>
    ''' <remarks>If more than one match occurs for the requested record, then only the first is returned</remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Open the record based on the supplied key fields
    ''' </summary>
    ''' <param name="despatchStatusDescription">Mandatory</param>
    ''' <returns>MethodResult Object with a Result value of MethodResultStatus Enum</returns>
    Public Function OpenRecordByDespatchStatusDescription(despatchStatusDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .DespatchStatusDescription("=") = despatchStatusDescription
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Checks if record exists on the supplied parameters
    ''' </summary>
    ''' <param name="despatchStatusDescription"></param>
    ''' <returns>True or False </returns>
    Public Function RecordExistsForDespatchStatusDescription(despatchStatusDescription As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .DespatchStatusDescription("=") = despatchStatusDescription
        End With
        Return Me.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' Saves the record
    ''' </summary>
    ''' <returns>MethodResult Object with a Result value of MethodResultStatus Enum</returns>
    ''' <remarks>Automatically determines INSERT/UPDATE based on DB update needs and existing PK values</remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the record based on various options for broadcatinng an event
    ''' </summary>
    ''' <param name="broadCastEvents">If True then (as normal) an event is broadcast about the action.  If False, no event is broadcast</param>
    ''' <returns></returns>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim mMethodResult As IMethodResult
        Dim moMethodResult As IMethodResult = New MethodResult

        'Main saverecord code

        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.add
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.update
        End If
        ' For the two remote client types the whole save is handed to the remote data provider.
        ' None of the local validation, change test, concurrency check or audit below runs, and
        ' the event is broadcast only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FrushFOB, ISystemArguments.ClientTypeIndex.Anthony
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(zalbeRexAction, Me.ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                mMethodResult = methodResult
            Case Else


                ReOpenRequired = False
                ' Test for validate
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
                ' Validation runs before the HasChanges test, so a description that now clashes
                ' with another record is rejected even if nothing was edited. Database checks are
                ' added to the same list, so all problems come back in one result.
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    'Check we actually need to update! - tyhis is NOT always the failsafe we think it is
                    If HasChanges = False Then
                        ' Returning here writes nothing, broadcasts no event and leaves OldId and
                        ' mbIsNew as they were.
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK) 'No changes so nothing to save!
                    End If

                    Try

                        'Build the sql and save record...


                        Dim dbCmd As DbCommand
                        dbCmd = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                        Dim iRowsAffected As Integer
                        iRowsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)

                        ' Zero rows means the key or timestamp no longer matched on the server.
                        ' The in-memory row is returned untouched: ID, timestamp, OldId, mbIsNew
                        ' and the accepted state all keep their values, so the caller can reopen
                        ' the record.
                        If iRowsAffected = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.Modified)

                        End If

                        'Set ID and ConcurTimestamp for known insert/update

                        If mbIsNew Then
                            mDataRow("DespatchStatusID") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                        End If


                        ' This literal is never empty, so the timestamp is always copied back
                        ' after a successful insert or update.
                        If "ConcurTimeStamp".Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                        End If


                        '---- CUSTOM CLIENT CODE GOES HERE  ----


                        Me.SaveRecordAudit(zalbeRexAction)


                        ' After AcceptChanges, HasChanges is false until the next edit, so saving
                        ' again without edits returns OK without touching the database. The audit
                        ' call above runs before this point, while the row still holds its
                        ' original values.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Me.Broadcast(zalbeRexAction, Me.ID)
                        End If
                        ' OldId must follow ID after every save, because the next UPDATE and the
                        ' timestamp check both key on OldId. After an insert this is the identity
                        ' just returned.
                        OldId = ID
                        mbIsNew = False
                        moMethodResult.Result = IMethodResult.MethodResultStatus.OK

                    Catch ex As Exception
                        ' Any failure after the command has run also lands here, for example in
                        ' the audit. The row may already hold the new ID and timestamp, but
                        ' AcceptChanges has not run and mbIsNew and OldId keep their previous
                        ' values.
                        moMethodResult = New MethodResult("Error Saving Despatch Status", ex)
                    End Try
                    mMethodResult = moMethodResult

                End If
        End Select

        SaveRecord = mMethodResult

    End Function
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String,
                                            parentId As Object, checkedValues As Object(),
                                            unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FrushFOB, ISystemArguments.ClientTypeIndex.Anthony

                Dim methodResult As New MethodResult
                ' Remote clients hand the parent, checked and unchecked values to the provider
                ' unchanged.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
            Case Else

                Dim parentIdValue As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments()
                With filterArgs
                    For j = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CInt(checkedValues(j))
                        .ClearFilterParameters()
                        If Me.RecordExists(filterArgs) = False Then
                            'Need to insert a new record
                            'Insert new record
                            Me.AddNew()

                            'Now save the object to the database.
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return saveResult
                            End If
                        End If
                    Next
                    For j = 0 To unCheckedValues.Length - 1
                        Dim uncheckedValue As Integer = CInt(unCheckedValues(j))
                        .ClearFilterParameters()
                        .Id("=") = uncheckedValue
                        If Me.RecordExists(filterArgs) Then
                            'Need to delete existing record
                            Me.EnforceDelete = True
                            Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select
    End Function


    ''' <summary>
    ''' Checks if record has changes
    ''' </summary>
    ''' <returns>True or False</returns>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Saves the record creates the required instance of UpdateDbCommand
    ''' </summary>
    ''' <returns>Dbcommand with commandtext and required variables ready for execution</returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim dbCmd As DbCommand

        If mbIsNew Then
            dbCmd = Me.CreateInsertDbCommand(myDb)
        Else
            dbCmd = Me.CreateUpdateDbCommand(myDb)
        End If

        ' Callers must pass bIsInsert equal to mbIsNew. The command text is chosen from mbIsNew,
        ' while the timestamp parameter direction follows bIsInsert. SaveRecord passes mbIsNew for
        ' both, so they always agree there.
        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)

        SaveRecordDbCommandCreate = dbCmd

    End Function


    ''' <summary>
    ''' Saves the record using an INSERT SQL statement
    ''' </summary>
    ''' <returns>Dbcommand with commandtext and required variables ready for execution</returns>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSQL As New System.Text.StringBuilder
        'SQL Insert Statement

        sSQL.Append("INSERT INTO [dbo].[DespatchStatus](")

        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", DeletedDate")
        sSQL.Append(") VALUES(")

        sSQL.Append(" @DespatchStatusDescription")
        sSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, so inserts by
        ' other sessions or triggers do not change the returned key. The server-generated
        ' ConcurTimeStamp of the new row is read back in the same batch.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchStatus] WHERE DespatchStatusID= SCOPE_IDENTITY()")

        CreateInsertDbCommand = myDb.GetSqlStringCommand(sSQL.ToString)

    End Function

    ''' <summary>
    ''' Saves the record using an UPDATE SQL statement
    ''' </summary>
    ''' <returns>Dbcommand with commandtext and required variables ready for execution</returns>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        'SQL Update Statement
        'Primary Key Field should NOT be updated
        Dim sSQL As New System.Text.StringBuilder
        sSQL.Append("UPDATE [dbo].[DespatchStatus] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        ' The timestamp test makes this an optimistic-concurrency update. If another user has
        ' saved the row since it was read, nothing matches, the UPDATE affects zero rows and
        ' SaveRecord returns Modified with ReOpenRequired set. The key used is OldId, not ID, so
        ' the row updated is always the one originally opened.
        sSQL.Append(" WHERE DespatchStatusID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reads the new server timestamp into the output parameter, so the
        ' next save from this object compares against the value just written. ReturnId simply
        ' echoes the key back so insert and update can share the same parameters.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchStatus] WHERE DespatchStatusID=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' WhereId is OldId, so the key of the loaded record is used even if ID has been changed
        ' since.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        CreateUpdateDbCommand = cmd

    End Function

    ''' <summary>
    ''' Saves the record primary save code which is shared by bothe INSERT and UPDATE statements
    ''' Add parameters to the parameter collection.
    ''' </summary>
    ''' <param name="myDb">Database to be uerd in the creation of the parameters</param>
    ''' <param name="myDbCommand">DbCommand object to add parameters too</param>
    ''' <param name="bIsInsert">True or False</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
                                        ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        'NOTE:
        'This string is followed in the parameter naming in basSpReadXML for the Custom Import
        'Any changes here should mirror matching changes in the import code
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DespatchStatusDescription)
        ' DeletedDate is always sent, so an active record stores EmptyDateValue, not NULL.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        'NOTE:
        'This string is followed in the parameter naming in basSpReadXML for the Custom Import
        'Any changes here should mirror matching changes in the import code
        Dim parameter As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no timestamp yet, so the parameter is output only. On update the
        ' current timestamp goes in for the WHERE test and the new one comes back through the same
        ' parameter.
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = Me.ConcurTimeStamp()
        End If
        ' On insert this receives SCOPE_IDENTITY(); on update it echoes WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    ''' <summary>
    ''' Validates the Record before save is commited returns boolean and fills errors list object parameter
    ''' Customize method in partial cleass as required
    ''' </summary>
    ''' <returns>True or False and list of validation errors property names and the problems with them</returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        'Standard code
        If String.IsNullOrEmpty(Me.DespatchStatusDescription) Then
            ' ValidateRecord checks only for an empty value. The 50-character StringLength
            ' attribute is not tested here and applies only where that attribute is read.
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Database Validate the Record before save is commited fills errors list object parameter
    ''' Customize method in partial cleass as required (may involve database lookup)
    ''' </summary>
    ''' <returns>True or False and list of validation errors property names and the problems with them</returns>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .DespatchStatusDescription("=") = Me.DespatchStatusDescription
            ' The record's own key is excluded so saving an unchanged description is not a clash.
            ' A new record has key 0, so nothing real is excluded.
            .Id("<>") = Me.ID  'Excpet this record ofcourse
        End With

        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        End If

        'Check concurTimeStamp is still Current, before updating...
        If Me.IsTimeStampCurrent = False Then
            ' The timestamp error is listed with the other validation errors, so a stale record is
            ' refused before any SQL is sent.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

        End If

    End Sub

    ''' <summary>
    ''' Checks if the concur time stamp is still current
    ''' </summary>
    ''' <returns>True or False</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' The check is made against OldId, the key the record was opened with, to match the
            ' key used by the UPDATE.
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Delete method for Table: DespatchStatus 
    ''' </summary>
    ''' <param name="value">value of primary key to delete on</param>
    ''' <param name="broadCastEvents">True or False (True for default) to broadcast event</param>
    ''' <returns>Return code of OK, or ERROR indicating Error reason and description</returns>
    ''' <remarks>NOT TO BE USED IF TABLE USES DELETED DATE, create new method to deactivate record</remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A Long 0, a Short 0 or the string "0"
        ' passes this check and goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where DespatchStatusID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FrushFOB, ISystemArguments.ClientTypeIndex.Anthony
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
            Case Else

                ' OpenRecord below replaces this object's row with the record being deleted, so
                ' any unsaved edits held here are lost. Unless EnforceDelete is set, a record
                ' whose deleted date is earlier than the server date is left in place, and OK is
                ' returned in that case as well.
                Try
                    'Open record to delete to ensure concur time stamp available
                    Dim methodResult As IMethodResult = OpenRecord(value)

                    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methodResult
                    End If

                    'Only permit physical delete of record where deletedate has been exceeded
                    'ie, DO NOT PHYSICALY DELETE
                    If Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        'not currently deleted, cannot delete!
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If

                    'check business rules...
                    methodResult = Me.DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methodResult
                    End If

                    'cascading delete next
                    methodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methodResult
                    End If

                    'Set up filter for delete
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With


                    'Delete all records with the input parameters
                    Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        ' The physical delete runs only after the business-rule check and
                        ' DeleteChildren have both returned OK, and only for the single key passed
                        ' in.
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using
                    ' Set the object as deleted
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()

                    ' The event carries the key that was passed in.
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception

                    ' A SqlException with this error number is reported through the core foreign-key
                    ' message builder, keeping the exception. Every other failure gets the generic
                    ' message with the exception text.
                    If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                        'Capture foreign key violiations and return a pwerful result set
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Despatch Status' Record: " & ex.Message, ex)

                    End If
                End Try
        End Select


    End Function

    ''' <summary>
    ''' Validation before delete
    ''' Can be overridden for each class as required
    ''' </summary>
    ''' <param name="value">value of primary key to delete on</param>
    ''' <param name="ignoreWarnings">Determines whether use warning updates are is not required</param>
    ''' <returns>Return code of OK, or ERROR indicating Error reason and description</returns>
    ''' <remarks>NOT TO BE USED IF TABLE USES DELETED DATE, create new method to deactivate record</remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim mResult As IMethodResult

        Dim moMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Warning) 'Default Return value

        'Extra Customising levels added here...
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FrushFOB, ISystemArguments.ClientTypeIndex.Anthony
                ' On the remote path a refusal is reported as Warning, not Failed, with the
                ' provider's error and warning text.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, moMethodResult.ErrorMessage, moMethodResult.WarningMessage, ignoreWarnings) Then
                    moMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    moMethodResult.Result = IMethodResult.MethodResultStatus.Warning

                End If
                mResult = moMethodResult
            Case Else
                Dim sClassName As String = Me.ClassNameAsWords

                'DO VALIDATION CODE HERE

                'Check Despatchs
                'Not required if Deletion of parent cascades to Children
                Dim linkObject As Despatch = New Despatch(mSysArgs, mDbTransaction)
                ' Any linked Despatch record counted here blocks the delete. The date argument is
                ' the local machine time, not the server date used in DeleteRecord.
                Dim recordCount As Integer = linkObject.RecordCountByDespatchStatusId(value, DateTime.Now)
                If recordCount > 0 Then
                    ' Messages are appended with a line break so several link checks can report
                    ' together. The default status is Warning, so an error found here comes back
                    ' as Warning with ErrorMessage filled.
                    moMethodResult.ErrorMessage &= sClassName & " is currently assigned to " & recordCount & " " & linkObject.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                If Len(moMethodResult.ErrorMessage) > 0 Then

                    mResult = moMethodResult
                ElseIf ignoreWarnings Then
                    ' ignoreWarnings turns remaining warnings into OK but never overrides an error
                    ' message. This branch sets no warning text, so the result is OK whenever
                    ' there is no error.
                    mResult = New MethodResult(IMethodResult.MethodResultStatus.OK)
                ElseIf Len(moMethodResult.WarningMessage) > 0 Then
                    mResult = moMethodResult
                Else
                    moMethodResult.Result = IMethodResult.MethodResultStatus.OK 'OK to Delete record
                    mResult = moMethodResult
                End If
        End Select

        Return mResult
    End Function

    ''' <summary>
    ''' Deletes all records with identifiers supplied. If ignoreRelations = False, validation will be done
    ''' to ensure no orphans occur
    ''' </summary>
    ''' <param name="ids">Values of the primary key to delete on</param>
    ''' <param name="broadCastEvents">If True (Default = True) Broadcast deletions</param>
    ''' <param name="ignoreWarnings">If True (Default = False) then ignoreable warnings will be cause to return OK status</param>
    ''' <param name="allowEnforcedDelete">should the system adlmin user be allowed to performm physical delete?</param>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A separate instance is passed in, so deletions do not replace this object's row.
        Return Me.DeleteRecordsByIds(New DespatchStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all records
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        ' The new filter carries the default deleted-date parameter from its constructor. No
        ' events are broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False) 'broadcast deletes not possible in this scenario, forced
    End Function

    ''' <summary>
    ''' Delete all child records in the Database
    ''' </summary>
    ''' <param name="value">Value of Primary Key for the Table, this value is used in the sql child deletion
    ''' on all child tables </param>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Nothing is cascaded for this table, so this always returns OK. Linked Despatch
            ' records are refused in DeleteRecordOK instead of being removed.
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Despatch Status", ex)
        End Try

    End Function

    ''' <summary>
    ''' Orphan Control Delete procedure when record deleted
    ''' </summary>
    ''' <remarks>Delete action may not be required (May be it's children instead)</remarks>
    Private Function GetDeleteFilterArguments() As DespatchStatus.FilterArguments
        Dim filterArgs As New DespatchStatus.FilterArguments()

        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function

    ''' <summary>
    ''' REactivate record based on value
    ''' Can be overridden 
    ''' </summary>
    ''' <param name="value">value of primary key to delete on</param>
    Public Overrides Sub ReActivateRecord(value As Object)
        'Dont do anything unless this table has a deleted date field (if it does not then it cannot be reactivated)
        If "DeletedDate".Length = 0 Then Exit Sub

        'Open requested record... 
        Dim lrecDespatchStatus As New DespatchStatus(mSysArgs, mDbTransaction)
        ' A failed open throws rather than returning a result, so callers must catch
        ' ApplicationException.
        Dim methodResult As IMethodResult = lrecDespatchStatus.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        'Keep a tally of original date deleted because until we do the child record they 
        'were deleted with also have the same deleted date/time
        Dim dOriginalDeletedDate As Date = lrecDespatchStatus.DeletedDate.AddMinutes(-1)

        'Then change deleted date inorder to re-activate
        lrecDespatchStatus.DeletedDate = Constants.EmptyDateValue
        ' This reactivation save goes through full validation, so it fails with an
        ' ApplicationException if another record now has the same description. A separate instance
        ' is used, so this object's own row is not changed. The cut-off taken just above is one
        ' minute before the old deleted date, e.g. deleted at 10:30:15 gives 10:29:15. It has to
        ' be captured before DeletedDate is cleared.
        methodResult = lrecDespatchStatus.SaveRecord()
        ' Children are reactivated only after the parent save succeeds. If a child then fails, the
        ' parent stays reactivated unless the shared transaction is rolled back.
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        'Reactivate Children
        ReActivateChildRecords(value, dOriginalDeletedDate)
    End Sub

    ''' <summary>
    ''' Reactivate children associate with this record
    ''' </summary>
    ''' <param name="value">Value of Primary Key for the Table, this value is used in the sql child deletion
    ''' on all child tables </param>
    ''' <param name="originalDeletedDate">Orignal DeletedDate of Record</param>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        'Despatchs
        Dim linkObject As New Despatch(mSysArgs, mDbTransaction)
        ' Children are looked up by this status key and the one-minute-earlier cut-off, and each
        ' is reactivated by its own key.
        For Each recDespatch As Despatch In linkObject.ListAsDespatchsByDespatchStatusId(value, originalDeletedDate)
            recDespatch.ReActivateRecord(recDespatch.ID)
        Next

    End Sub


    ''' <summary>
    ''' Returns Enumerable Queriable Collection of DespatchStatus
    ''' </summary>
    ''' <returns>A Queriable Collection of DespatchStatus</returns>
    Public Function DespatchStatuss() As IQueryable(Of DespatchStatus)
        Return DespatchStatuss(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns Enumerable Queriable Collection of DespatchStatus
    ''' </summary>
    ''' <remarks>Handles a filter arguments object</remarks>
    ''' <returns>A Queriable Collection of DespatchStatus Objects</returns>
    Private Function DespatchStatuss(filterArgs As IFilterArguments) As IQueryable(Of DespatchStatus)
        'Used in return list
        Dim itemList As New List(Of DespatchStatus)
        Dim dRow As DataRow
        Dim datTable As DataTable

        Dim orderClause As String = String.Empty

        'MUST have the table name as part of the field reference
        Dim sSQL As String = "SELECT  DespatchStatusID, DespatchStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchStatus]"
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, orderClause)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        'Load Collection
        Dim rec As DespatchStatus
        For Each dRow In datTable.Rows
            rec = New DespatchStatus(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(dRow)
            itemList.Add(rec)
        Next

        ' The list is fully loaded before this point, so LINQ queries on the result run in memory,
        ' not as SQL.
        Return itemList.ToArray.AsQueryable()

    End Function

    'Returns Data Source for the Table Data 
    ''' <summary>
    ''' Returns Data Table from the Database, populated with records from the Database
    ''' </summary>
    ''' <returns>A Table object containing the required records from the DataBase</returns>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns Data Table from the Database, populated with records from the Database
    ''' This is an slternative List Method which uses optional key to invoke 'custom' filtering
    ''' </summary>
    ''' <param name="filterArgs">Object containing Filter Arguments (BaseFilterArguments) (Mandatory)</param>
    ''' <returns>A Table object containing the required records from the DataBase</returns>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FrushFOB, ISystemArguments.ClientTypeIndex.Anthony
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim fromClause As String
                Dim orderClause As String
                Dim groupClause As String
                ' In Visual Basic a Nothing string compares equal to String.Empty, so an unset
                ' OptionalStringArgument also takes the default list. Any other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case String.Empty
                        fromClause = LIST_SQL
                        orderClause = LIST_SQL_ORDER_BY
                        groupClause = String.Empty
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

                Dim datTable As DataTable
                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fromClause, whereClause, orderClause, groupClause)
                    datTable = Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, dbCommand)
                End Using
                Return datTable
        End Select

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Special implementation where a string bulder/method parameter is returned with an (option) alternative ORDER BY
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim fromClause As String
        Dim whereClause As String
        Dim orderClause As String
        Dim groupClause As String
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        ' Same rule as the list methods: empty or Nothing gives the default combo query, anything
        ' else throws.
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                groupClause = "" 'always default
                orderClause = ""
                fromClause = "SELECT  [dbo].[DespatchStatus].DespatchStatusID As [ID], [dbo].[DespatchStatus].DespatchStatusDescription AS [Description] FROM [dbo].[DespatchStatus]"
                orderClause = " ORDER BY .[dbo].[DespatchStatus].DespatchStatusDescription ASC"
                ' The Id > -1 filter is written into the caller's own filter object, so that
                ' instance keeps the extra parameter after the call. The cast requires this
                ' class's FilterArguments; any other IFilterArguments throws InvalidCastException.
                DirectCast(filterArgs, FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereClause = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, fromClause, whereClause, orderClause, groupClause)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fields As String() = New String() {DISPLAY_FIELDNAME}
        fields = Me.GetMappedFieldNames(fields)
        ' Uniqueness here is tested only within the supplied in-memory table, on the mapped
        ' description column.
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function


    ''' <summary>
    ''' Returns basic query for Object providing fieldnames mapped to Associated DB Name
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>A Collection of objects as a DataTable object</returns>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderbySQL As String = String.Empty
        Return FetchList(filterArgs, orderbySQL)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim selectClause As String
        Dim groupClause As String
        ' Same rule as the list methods: empty or Nothing gives the default select, anything else
        ' throws.
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                selectClause = "SELECT [dbo].[DespatchStatus].DespatchStatusID AS [ID], [dbo].[DespatchStatus].DespatchStatusDescription AS [Description], [dbo].[DespatchStatus].DeletedDate AS [Deleted Date], [dbo].[DespatchStatus].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[DespatchStatus] "
                groupClause = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectClause, whereClause, orderBySql, groupClause)
    End Function

    ''' <summary>
    ''' Returns Dynamic Data Set based on specified name and filter values specified in the arguments list
    ''' </summary>
    ''' <param name="fetchName">Required Fetch Name</param>
    ''' <param name="filterArgs">Object containing Filter Arguments (BaseFilterArguments) (Mandatory)</param>
    ''' <returns>Fetch Data as a DataSet Object</returns>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FrushFOB, ISystemArguments.ClientTypeIndex.Anthony
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName

                    Case Else
                        ' No fetch names are defined locally, so the local path always throws.
                        ' Only remote clients can use this.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Returns Dynamic Data Set based on specified name and filter values specified in the arguments list
    ''' </summary>
    ''' <param name="methodName">Required Method Name</param>
    ''' <param name="szData">String Data as submitted from client</param>
    ''' <param name="errmsg">Error Message and default Method Result value</param>
    ''' <returns>False if failure occurs, errmsg parameter contains reason, otherwise True is returned</returns>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FrushFOB, ISystemArguments.ClientTypeIndex.Anthony
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' No method names are defined locally, so the local path always returns
                        ' False with errmsg set.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Returns Dynamic Data Set based on specified name and filter values specified in the arguments list
    ''' </summary>
    ''' <param name="fetchName">Required Fetch Name</param>
    ''' <param name="dsData">String Data as submitted from client</param>
    ''' <param name="errMsg">Error Message and default Method Result value</param>
    ''' <returns>False if failure occurs, errmsg parameter contains reason, otherwise True is returned</returns>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FrushFOB, ISystemArguments.ClientTypeIndex.Anthony
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        ' No fetch names are defined locally, so the local path always returns
                        ' False with errMsg set.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function



    ''' <summary>
    ''' Returns Enumerable Collection of DespatchStatus
    ''' </summary>
    ''' <returns>List Of DespatchStatus Objects</returns>
    Public Function ListAsDespatchStatuss() As List(Of DespatchStatus)
        Return ListAsDespatchStatuss(Nothing)
    End Function

    ''' <summary>
    ''' Returns Enumerable Collection of DespatchStatus
    ''' </summary>
    ''' <remarks>Handles a filter arguments object</remarks>
    ''' <returns>List Of DespatchStatus Objects</returns>
    Private Function ListAsDespatchStatuss(filterArgs As IFilterArguments) As List(Of DespatchStatus)
        'Used in return list
        Dim itemList As New List(Of DespatchStatus)
        Dim dRow As DataRow
        Dim datTable As DataTable

        Dim orderClause As String = String.Empty

        'MUST have the table name as part of the field reference
        Dim sSQL As String = "SELECT  DespatchStatusID, DespatchStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchStatus]"
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, orderClause)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        'Load Collection
        Dim rec As DespatchStatus
        For Each dRow In datTable.Rows
            rec = New DespatchStatus(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(dRow)
            itemList.Add(rec)
        Next

        ListAsDespatchStatuss = itemList

    End Function

    'Data Relationship Routines

#Region " DeletedDate Query Having Methods "

    ''' <summary>
    ''' Returns Enumerable Collection of DespatchStatus by DeletedDate
    ''' </summary>
    ''' <param name="value">DeletedDate of type System.DateTime</param>
    ''' <returns>Enumerable Collection of DespatchStatus Objects</returns>
    Public Function DespatchStatussByDeletedDate(value As DateTime) As IQueryable(Of DespatchStatus)
        Dim filterArgs As New FilterArguments
        ' The filter matches deleted dates on or after the value given, not only equal ones.
        filterArgs.DeletedDate(">=") = value  'Use >= because at midnight, deleted date and gworked on date would be same
        Return DespatchStatuss(filterArgs)
    End Function

    ''' <summary>
    ''' Returns Enumerable Data Table Collection of DespatchStatus by DeletedDate 
    ''' </summary>
    ''' <param name="value">DeletedDate of type System.DateTime</param>
    ''' <returns>Enumerable Data Table Collection of DespatchStatus Objects</returns>
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value 'Use >= because at midnight, deleted date and gworked on date would be same
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Returns Enumerable Collection of DespatchStatus by DeletedDate
    ''' </summary>
    ''' <param name="value">DeletedDate of type System.DateTime</param>
    ''' <returns>List Of DespatchStatus Objects</returns>
    Public Function ListAsDespatchStatussByDeletedDate(value As DateTime) As List(Of DespatchStatus)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value 'Use >= because at midnight, deleted date and gworked on date would be same
        Return ListAsDespatchStatuss(filterArgs)
    End Function


    ''' <summary>
    ''' Returns Data Table In Combo Format based on the parameters supplied
    ''' </summary>
    ''' <param name="value">DeletedDate of type System.DateTime</param>
    ''' <param name="value">Table object containing ID and description for use on a UI Combo element</param>
    ''' <returns>Table object contining Database content for a combo control</returns>
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value 'Use >= because at midnight, deleted date and gworked on date would be same
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Returns a count of records based on the deleted date match
    ''' </summary>
    ''' <param name="value">DeletedDate of type System.DateTime</param>
    ''' <returns>a count of matching Objects</returns>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value 'Use >= because at midnight, deleted date and gworked on date would be same
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region

#Region " Class Setup "

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Performs the common parts of any number of New() calls
    ''' Sets a number of default class values
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' UsesDeletedDate marks this table as soft-deleting for the base class.
        MyBase.NewCommon(sysArgs, transaction)
        'Class Customisations
        Me.ClassNameAsWords = ClassNameToText
        'Enable Auto Delete Date on this table
        Me.UsesDeletedDate = True

    End Sub


    ''' <summary>
    ''' Returns the Open Record Select
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  DespatchStatusID, DespatchStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchStatus]"

    End Function

#Region " RecordData Code "

    ''' <summary>
    ''' Returns a dictionary of data value from the current record
    ''' </summary>
    ''' <value>Dictionary or Record values keyed by ColumnName</value>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))

            ' Setting RecordData on an object with no row creates one first, so it works on a
            ' freshly constructed instance.
            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(Value, mDataRow)

            OldId = Me.ID
            ' A loaded row counts as new only when its key is 0, so RecordData with a key of 0
            ' saves as an insert.
            mbIsNew = (CInt(mDataRow("DespatchStatusID")) = 0)
            ' RecordIsDeleted is derived from the loaded DeletedDate rather than taken from the
            ' data.
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Create the defaulted, structured, DataTable object for this table
    ''' </summary>
    ''' <remarks>
    ''' Class initialization MUST follow the order below.
    ''' 'Columns
    ''' 'Default
    ''' 'DataType
    ''' 'AlloweNull
    ''' 'MaxLength
    ''' 'System Notes
    ''' 'Description and Unique
    ''' </remarks>
    Protected Overrides Sub mDataTableInit()

        'Define the DataTable - THIS IS THE OBJECT
        mDataTable = New DataTable

        With mDataTable

            'Define the DataTable Columns...
            Dim objDataColumn As DataColumn
            ' The key defaults to 0, which the rest of the class treats as "not yet saved".
            objDataColumn = New DataColumn("DespatchStatusID", GetType(Integer))
            objDataColumn.DefaultValue = 0  'Integer type value
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            objDataColumn.DefaultValue = ""  'String type value
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn("DeletedDate", GetType(DateTime))
            ' New rows default to EmptyDateValue, the value that means "not deleted" throughout
            ' the class.
            objDataColumn.DefaultValue = Constants.EmptyDateValue  'Date type value
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(objDataColumn)

            objDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            objDataColumn.DefaultValue = Nothing  'Binary type value
            .Columns.Add(objDataColumn)

        End With

    End Sub

#End Region

#Region " Filter Arguments"

    ''' <summary>
    ''' Filter Argument class containing custsomised Filters for this class
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The filter key pairs TABLE_NAME with the column name, and the operator is given as the
        ''' index, e.g. Id("&gt;") = -1.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DespatchStatus.TABLE_NAME, "DespatchStatusID", 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(TABLE_NAME, "DespatchStatusID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property DespatchStatusDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(DespatchStatus.TABLE_NAME, DespatchStatus.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(DespatchStatus.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(DespatchStatus.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(DespatchStatus.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(DespatchStatus.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(DespatchStatus.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every FilterArguments starts with the standard deleted-date parameter, so queries built
        ''' from a new instance carry it unless it is cleared.
        ''' </summary>
        Public Sub New()
            'Filter the table by it's standard delete flag.
            Me.AddDefaultDeletedDateParameter(DespatchStatus.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#Region " Field Names"

    Public Class FieldNames

        Public Shared Function ToArray() As String()
            ' Order follows the DataTable columns built in mDataTableInit. InitDataRow and
            ' GetFieldNames both use this array, so keep the two lists in step.
            Dim fieldNames As String() = {"DespatchStatusID", "DespatchStatusDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}
            Return fieldNames
        End Function
        Public Const Id As String = "DespatchStatusID"
        Public Const DespatchStatusId As String = "DespatchStatusID"
        Public Const DespatchStatusDescription As String = "DespatchStatusDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  DespatchStatusID, DespatchStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchStatus]"

        Public Sub New()
        End Sub

    End Class

#End Region

#End Region

End Class
