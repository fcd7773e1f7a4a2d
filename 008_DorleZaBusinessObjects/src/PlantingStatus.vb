Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.Common
Imports System.Data.Linq
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection

Imports DorleZa.Interfaces

<DataContract()>
Public Class PlantingStatus
    Inherits BaseBusinessClass

    Public SkipDbUniquesness As Boolean

    Public Enum PlantingStatusIndex
        Undefined = 0
        Open = 1
        Closed = 2
    End Enum

    ''' <summary>
    ''' This one constant is the property name, the column name and the SQL parameter name.
    ''' Renaming it breaks filters, binding and the insert and update parameters together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PlantingStatusDescription"
    Public Const ClassNameToText As String = "Planting Status"
    ''' <summary>
    ''' This exact string is the table key in RadPropertyKey and in every FilterArguments call,
    ''' so all of them must use it unchanged.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PlantingStatus]"

    ' Standard Error Message for When RecordHasBeenUpdated by another User.This message is 
    ' used when ConcurTimeStamp is changed.
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ' Standard SELECT SQL used when fetching list by SQL Statements
    Const LIST_SQL As String = "SELECT PlantingStatusId, PlantingStatusDescription " & _
                               "As [Planting Status Description] " & _
                               "FROM [dbo].[PlantingStatus]"

    ' Standard Order By used when fetching list dataset through SQL 
    Const LIST_SQL_ORDER_BY As String = " ORDER BY PlantingStatusDescription"

    ''' <summary>
    ''' Extends the Base Business Class Instance Method by creating a Type Specific Instance of a FilterArguments class.
    ''' </summary>
    ''' <returns>IFilterArguments</returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' In the classes that inherits from this class define a GetPropertysFieldName function which returns the
    ''' Database fieldname assoicated with the property Name passed in to the function.
    ''' </summary>
    ''' <param name="m">MemberInfo -  The type of MemberInfo - will be a property</param>
    ''' <returns>System.String. The Fieldname assoicated with the property.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        ' This function is used in filter expressions.
        ' It is used to to specify which fields from a business
        ' object are to be used to filter data.
        ' In the Derived class the function should be overriden to return the
        ' information as expected by this function

        Dim retstring As String

        ' Only these properties can appear in filter expressions. Any other name throws
        ' NotSupportedException, not an empty field name. DISPLAY_FIELDNAME works here because
        ' it equals the property name.
        Select Case m.Name
            Case "ID"
                retstring = FieldNames.PlantingStatusId
            Case DISPLAY_FIELDNAME
                retstring = FieldNames.PlantingStatusDescription
            Case "DeletedDate"
                retstring = FieldNames.DeletedDate
            Case "CreatedDateTime"
                retstring = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                retstring = FieldNames.ConcurTimeStamp

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return retstring

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns a string representation for this object.
    ''' </summary>
    ''' <returns>System.String</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(PlantingStatusDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PlantingStatusId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PlantingStatusId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean 'IDataObject
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object 'IDataObject
        Get
            ' A DBNull id reads as 0, which the rest of the class treats as a record not yet
            ' saved. Setting Nothing stores DBNull.
            If IsDBNull(mDataRow("PlantingStatusId")) Then
                Return 0
            Else
                Return mDataRow("PlantingStatusId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PlantingStatusId") = DBNull.Value
            Else
                mDataRow("PlantingStatusId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declares DataType for Property 
    ''' </summary>
    ''' <remarks></remarks>


    <RadPropertyKey(TABLE_NAME, FieldNames.PlantingStatusDescription)>
    <DisplayName("Description")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property PlantingStatusDescription() As String 
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Values are stored trimmed, so "  Open " is saved and compared as "Open".
            ' Strings.Trim turns Nothing into "", which ValidateRecord then rejects, as it
            ' does a description of spaces only.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Declares DataType for Property 
    ''' </summary>
    ''' <remarks></remarks>


    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date 
        Get
            Return mDataRow("DeletedDate")
        End Get

        Set(ByVal value As Date)
            ' Nothing, that is Date.MinValue, is normalised to EmptyDateValue first, so
            ' clearing the date reactivates the record. Any other value marks it deleted.
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = Not value = EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Declares DataType for Property 
    ''' </summary>
    ''' <remarks></remarks>


    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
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
    ''' Declares DataType for Property 
    ''' </summary>
    ''' <remarks></remarks>


    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte() 'IDataObject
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
    ''' Intiaties the process for an object being initialised to add a new record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        'Notes:
        'Override in inherited classes that require specific 
        'values to be defaulted like Current Date or User Logon ID
        'IDataObject

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ' The INSERT does not send CreatedDateTime, so this local time exists only in the
        ' in-memory row until the record is reopened.
        mDataRow("CreatedDateTime") = Date.Now
        ' EmptyDateValue in DeletedDate is the marker for an active record throughout this
        ' class.
        mDataRow("DeletedDate") = EmptyDateValue

    End Sub

    ''' <summary>
    ''' Prepares the object so that it represents a new record which duplicates the current record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        'Implimentation sets object up so that if a Save is performed
        'a new record is inserted into the database
        mbIsNew = True
        OldId = 0

        ' Id 0, OldId 0 and mbIsNew together make the next SaveRecord run an INSERT. The
        ' description is kept, so the copy fails the uniqueness check until it is changed.
        mDataRow("PlantingStatusId") = 0

    End Sub

    ''' <summary>
    ''' Tests to see if an record exists that matches the filter arguments
    ''' </summary>
    ''' <param name="filterArgs">Contains filters which are passed in a where statment</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return Nothing

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'IDataObject
        Dim defaultRow = New PlantingStatus(mSysArgs, mDbTransaction).mDataTable.NewRow
        ' A new instance's empty row supplies the column defaults from mDataTableInit for the
        ' fields in FieldNames.ToArray.
        InitDataRow(dataRow, defaultRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 is refused before querying. A value that cannot convert to Integer throws
    ''' InvalidCastException instead of returning a failed result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'IDataObject'
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        ' Every OpenRecordBy method goes through OpenRecordByFilterArguments, so an override
        ' there affects them all.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        'IDataObject
        ' This function should be called from all other OpenRecordByXXX calls
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The description match is exact. Since stored values are trimmed, callers should pass a
    ''' trimmed description.
    ''' </summary>
    Public Function OpenRecordByPlantingStatusDescription(ByVal plantingStatusDescription As String) As IMethodResult 'IDataObject
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PlantingStatusDescription("=") = plantingStatusDescription
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForPlantingStatusDescription(ByVal plantingStatusDescription As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PlantingStatusDescription("=") = plantingStatusDescription
        End With
        Return RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return SaveRecord(True)
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myMethodResult As IMethodResult = New MethodResult
        Dim errors As List(Of IValidateRecordResult)
        Dim cmdDb As DbCommand
        Dim saveActionIndex As IObjectEvents.zalbeRexAction
        Dim dsForInsertUpdate As DataSet

        If mbIsNew Then
            saveActionIndex = IObjectEvents.zalbeRexAction.Insert
        Else
            saveActionIndex = IObjectEvents.zalbeRexAction.Update
        End If

        ' Service and Screen clients hand the save to the remote provider. Local validation,
        ' the HasChanges test and the audit are not run on this path. Any failure is reported
        ' as PermissionError, and events are broadcast only after a successful save.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Screen
                Dim saveStatus As New MethodResult()
                Dim bSaveOK = mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveStatus.ErrorMessage)
                If bSaveOK Then
                    If broadCastEvents Then
                        Broadcast(saveActionIndex, ID)
                    End If
                    saveStatus.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    saveStatus.Result = IMethodResult.MethodResultStatus.PermissionError
                End If
                Return saveStatus
        End Select

        ' Cleared on every local save so a flag left by an earlier concurrency failure does
        ' not survive a later attempt.
        ReOpenRequired = False

        ' Validate data in record
        errors = ValidateRecord()

        ' Validate data against the database
        ValidateRecordUsingDatabase(errors)

        'Check for validation errors
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' This runs after validation, so an unchanged but invalid record still reports its
        ' errors. An unchanged valid record returns success without touching the database, the
        ' audit or the event broadcast.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            cmdDb = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' if ConcurTimeStamp <> ConcurTimeStamp in database
            '  then there will be no records updated - notify user
            '  do not update children 
            '  advice user to reload the record

            Dim rowsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDb)

            ' Zero rows means the UPDATE's id and timestamp test failed. The row is left as
            ' edited and mbIsNew and OldId are not changed, so the caller must reopen the
            ' record before saving again.
            If rowsAffected = 0 Then
                ' Record does not exist - possibly updated by different user
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenUpdatedByAnotherUser)
            Else
                If mbIsNew Then
                    ' The identity is copied into the row before the audit and broadcast
                    ' below, so both see the real key rather than 0.
                    mDataRow("PlantingStatusId") = CInt(mDb.GetParameterValue(cmdDb, "ReturnId"))
                End If
                ' FieldNames.ConcurTimeStamp is a non-empty constant, so the timestamp is
                ' always refreshed after a save.
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdDb, FieldNames.ConcurTimeStamp)
                End If
            End If

            ' Update Audit Table
            SaveRecordAudit(saveActionIndex)

            ' AcceptChanges discards the row's original values and marks it unchanged.
            ' Anything that needs the pre-save values, such as the audit call above, must run
            ' before this line.
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(saveActionIndex, ID)
            End If
            ' From here on, updates target the saved id and the object is no longer new. On an
            ' exception these lines are skipped, so a failed insert retried later inserts
            ' again.
            OldId = ID
            mbIsNew = False

            myMethodResult.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' Database and audit errors are returned as a failed result rather than thrown, so
            ' callers must check Result.
            myMethodResult = New MethodResult("Error Saving Planting Status", ex)
        End Try

        Return myMethodResult
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Screen
                Dim saveStatus As New MethodResult()
                Dim bSaveOK = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveStatus.ErrorMessage)
                If bSaveOK Then
                    saveStatus.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    saveStatus.Result = IMethodResult.MethodResultStatus.PermissionError
                End If
                Return saveStatus
        End Select

        Dim value As Integer = CType(parentId, Integer)
        Dim filterArgs As New FilterArguments

        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim childId As Integer = CType(checkedValues(i), Integer)

                'Set filters to test if record exists
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    'Insert New Record
                    AddNew()
                    Dim saveMethodResult = SaveRecord(False)
                    If Not saveMethodResult.Result = IMethodResult.MethodResultStatus.Successful Then
                        Return saveMethodResult
                    End If
                End If
            Next

            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim childId As Integer = CType(unCheckedValues(i), Integer)
                'Set filters to test if record exists
                .ClearFilterParameters()
                .Id("=") = childId
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim deleteStatus = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If Not deleteStatus.Result = IMethodResult.MethodResultStatus.Successful Then
                        Return deleteStatus
                    End If
                End If
            Next
        End With

        'Return the results
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As Global.System.Data.Common.DbCommand
        Dim cmdDB As System.Data.Common.DbCommand
        ' The command type follows mbIsNew while the parameters follow bIsInsert. The only
        ' caller passes mbIsNew, and the two must agree, or an UPDATE gets an output-only
        ' timestamp or an INSERT gets a useless input.
        If mbIsNew Then
            cmdDB = CreateInsertDbCommand(myDb)
        Else
            cmdDB = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmdDB, bIsInsert)
        Return cmdDB
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[PlantingStatus](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @PlantingStatusDescription")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() returns the identity created by this INSERT in this scope, not one
        ' created by a trigger. Both the new key and the row's generated timestamp come back
        ' through output parameters in the same round trip.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PlantingStatus] WHERE PlantingStatusId= SCOPE_IDENTITY()")

        Dim cmdInsert As System.Data.Common.DbCommand
        cmdInsert = myDb.GetSqlStringCommand(sql.ToString)

        Return cmdInsert
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[PlantingStatus] SET ")
        sql.Append(SaveRecordUpdateSQLGet())

        ' The ConcurTimeStamp test in the WHERE clause is the concurrency check. If another
        ' user has saved the row since it was opened, the stored timestamp differs, no row
        ' matches, and ExecuteNonQuery reports 0 rows, which the caller turns into
        ' RecordHasBeenUpdatedByAnotherUser.
        sql.Append(" WHERE PlantingStatusId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The second statement reads back the timestamp the UPDATE produced into the
        ' InputOutput @ConcurTimeStamp parameter. This object needs it to keep matching the
        ' row on its next save. @ReturnId is set to @WhereId so the same output parameter
        ' works for inserts and updates.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PlantingStatus] WHERE PlantingStatusId=@WhereId")

        'Get Command Objects
        Dim cmdUpdate As System.Data.Common.DbCommand
        cmdUpdate = myDb.GetSqlStringCommand(sql.ToString)
        ' The row is located by OldId, the id it was opened or last saved with, not by the
        ' current ID column. After Clone or AddNew OldId is 0, but those paths take the insert
        ' command.
        myDb.AddInParameter(cmdUpdate, "WhereId", DbType.Int32, OldId)

        Return cmdUpdate
    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must match the placeholders in CreateInsertDbCommand and
        ' CreateUpdateDbCommand. DISPLAY_FIELDNAME doubles as the name of
        ' @PlantingStatusDescription.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PlantingStatusDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' This cast assumes the Enterprise Library database is SQL Server. Any other
        ' provider's command raises InvalidCastException here.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            ' On insert the timestamp is output only, because the new row has none yet. A
            ' timestamp copied by Clone is therefore never sent. On update the same parameter
            ' both filters the WHERE clause and receives the new value.
            .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                .Parameters("@ConcurTimeStamp").Direction = ParameterDirection.Output
            Else
                .Parameters("@ConcurTimeStamp").Direction = ParameterDirection.InputOutput
                .Parameters("@ConcurTimeStamp").Value = ConcurTimeStamp
            End If
        End With

        ' ReturnId is an output on both commands: the new identity on insert, @WhereId on
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        'Objective:
        '   To check that the data in the object complies with database rules
        'Criteria:
        '   If the object fails validation then only one error is returned per field
        'Caller:
        '   Save
        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PlantingStatusDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function


    ''' <summary>
    ''' Do a database Save Validation
    ''' </summary>
    ''' <param name="errors">This is a collection of errors</param>
    ''' <remarks>This function should add errors to the input errors collection</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Check that the record has not been updated by another user
        Dim filterArgs As New FilterArguments

        'Setup Filter Arguments
        With filterArgs
            .ClearFilterParameters()
            .PlantingStatusDescription("=") = PlantingStatusDescription
            .Id("<>") = ID
        End With

        ' Id <> ID keeps the record from matching itself. For a new record ID is 0, so the
        ' description is compared against every existing row. With "Open" already stored,
        ' adding "Open" again fails here.
        If RecordCount(filterArgs) > 0 Then
            'ERROR - A record for this Planting Status already exists
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, String.Concat("A record with this Description already exists.", "  ", "Note: Check for any deleted record(s) which may conflict and reactivate if necessary.")))
        End If

        If Not IsTimeStampCurrent() Then
            'ERROR - A record for this Planting Status has already been amended on file
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub


    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The FieldNames constant is non-empty, so this check always queries the database.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId

            'ensure that the ConcurTimeStamp has not been changed
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult 'IDataObject
        'Objective:
        '   Before deleting the object ensure that all child
        '   objects are deleted.  This function can be overided by
        '   a derived class so that data can be loaded before child records
        '   are erased.  The inherited function should contain the following
        '   MyBase.DeleteRecord(value)
        'Criteria:
        '   If the object fails validation then only one error is returned per field
        '   and the save stops
        'Caller:
        '   Could be called from a menu or a derived DeleteRecord function
        '   after data for example has been loadedthat is nnot intially.

        If value.Equals(0) Then
            ' ClassNameAsWords, set in NewCommon, supplies the readable name in this message.
            Return New MethodResult(MethodResultStatus.Failed, String.Concat("Unable to delete ", ClassNameAsWords, " & record where PlantingStatusId has not been specified."))
        End If

        Dim methodResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Screen
                methodResult = New MethodResult
                Dim bDeleteOK = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage)
                If bDeleteOK Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    methodResult.Result = MethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = MethodResult.MethodResultStatus.PermissionError
                End If
                Return methodResult
        End Select

        Try

            'OVERRIDE IF CHILD RECORDS DELETION REQUIRES VALIDATION

            'Open Record
            'Delete Record Is Ok
            'Delete Children For Record
            'Delete Record
            'Delete Record Audit Record
            'Broad Cast Event

            methodResult = OpenRecord(value)
            ' The comparison uses the server's date, not the local clock. A record counted as
            ' already deleted is reported as a success with nothing changed, unless
            ' EnforceDelete is set.
            If methodResult.Result = MethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                ' Cannot Delete An Already Deleted Item
                Return New MethodResult(MethodResult.MethodResultStatus.Successful)
            Else
                If Not methodResult.Result = MethodResult.MethodResultStatus.Successful Then
                    Return methodResult
                End If
            End If

            methodResult = DeleteRecordOK(value, True)
            If Not methodResult.Result = MethodResult.MethodResultStatus.Successful Then
                Return methodResult
            End If

            ' Children are removed before the parent row so that subclasses overriding
            ' DeleteChildren do not hit foreign keys. Here DeleteChildren always succeeds.
            methodResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If Not methodResult.Result = MethodResult.MethodResultStatus.Successful Then
                Return methodResult
            End If

            ' Delete self
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
                Using cmdDb As DbCommand = CreateDeleteDbCommand(CType(filterArgs, IFilterArguments))
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDb)
                End Using
            End With

            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(MethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' A SqlException with this error code is turned into the application's foreign-key
            ' message. Every other failure gets the generic text with the exception attached.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult(String.Concat("Error Deleting 'Planting Status' Record: ", ex.Message), ex)
        End Try

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        'Objective:
        '   Test that it is ok to delete this record before deletions are processed.

        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Screen
                Dim bDeleteOK = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings)
                If bDeleteOK Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select

        Dim objectName As String = ClassNameAsWords

        If Len(methodResult.ErrorMessage) > 0 Then
            Return methodResult
        End If

        ' Warnings are skipped only when ignoreWarnings is set. Any error message returned
        ' above still blocks the delete.
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        If Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
        End If

        methodResult.Result = IMethodResult.MethodResultStatus.Successful
        Return methodResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult 'IDataObject
        Return DeleteRecordsByIds(New PlantingStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult 'IDataObject

        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Planting Status", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myFilterArguments = New FilterArguments
        If EnforceDelete Then myFilterArguments.ClearFilterParameters()

        Return myFilterArguments

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        ' Only perform Re-Activation if object is deleted
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' A separate instance is opened and saved, so this object's row is left as it was. The
        ' save runs full validation, so reactivating a description now used by an active
        ' record fails, and the failure is raised as ApplicationException.
        Dim obj As New PlantingStatus(mSysArgs, mDbTransaction)
        Dim rslt = obj.OpenRecord(value)
        If Not rslt.Result = IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(rslt.ErrorMessage)
        End If
        ' Children get a bound one minute earlier than the parent's deletion. For example, a
        ' parent deleted at 10:15:30 passes 10:14:30, which leaves room for children stamped
        ' slightly before the parent.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = EmptyDateValue
        rslt = obj.SaveRecord()

        If Not rslt.Result = IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(rslt.ErrorMessage)
        End If

        ' Re-Activate Child Records
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ' Re-Activate Child Records
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        ' NB Restores any child records that were deleted at the same time.
        ' Child Classes that have deleted Decendents should override this method and 
        ' Add code here to restore the records
    End Sub


    Public Function PlantingStatuss() As IQueryable(Of PlantingStatus)
        Return PlantingStatuss(New FilterArguments())
    End Function

    Private Function PlantingStatuss(filterArgs As IFilterArguments) As IQueryable(Of PlantingStatus)
        Dim list As New List(Of PlantingStatus)

        Dim strSQrlel As String = "SELECT  " & _
                               "PlantingStatusId, " & _
                               "PlantingStatusDescription, " & _
                               "DeletedDate, " & _
                               "CreatedDateTime, " & _
                               "ConcurTimeStamp " & _
                               "FROM [dbo].[PlantingStatus]"

        Dim strWhere As String = String.Empty

        Dim myDataTable As New DataTable
        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQrlel, strWhere)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each row As DataRow In myDataTable.Rows
            Dim obj As New PlantingStatus(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next

        ' The rows are read in full before AsQueryable, so further LINQ operators run in
        ' memory, not as SQL.
        Return list.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        'Objective:
        '   To return a list of objects as a dataTable with no filters 
        '   This list can be bound to the appropriate grid on winform.
        'Criteria:
        '   Uses an existing connection and transaction if for duration of session 
        '   if one exists
        'Caller:
        '   could be called from a menu or a derived DeleteRecord function
        '   after data for example has been loaded that is not intially.

        Return ListAsDataTable(New FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable ' IDataObject
        'Objective:
        '   To return a list of objects as a dataTable
        '   that have a primary key between from and to
        '   This list can be bound to the appropriate grid on winform.
        'Criteria:
        '   Uses an existing connection and transaction if for duration of session 
        '   if one exists
        'Caller:
        '   could be called from a menu or a derived DeleteRecord function
        '   after data for example has been loadedthat is nnot intially.

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Screen
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlBase As String
                Dim sqlOrderBy As String
                Dim sqlAdditionalWhere As String


                ' Only an empty OptionalStringArgument is supported. VB string comparison
                ' treats Nothing as "", so Nothing is accepted too, and anything else throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlBase = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlAdditionalWhere = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

                Using myCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlBase, sqlWhere, sqlOrderBy, sqlAdditionalWhere)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
                End Using
        End Select

    End Function


    Public Overrides Function FetchListForComboControl() As System.Data.DataTable 'IDataObject
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' This overload has no remote-provider branch and always queries the database directly.
    ''' The ID and Description aliases are the column names the combo binds to.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable 'IDataObject
        Dim sqlBase As String
        Dim sqlWhere As String
        Dim sqlOrderBy As String
        Dim sqlAdditionalWhere As String


        ' The same rule applies: only ""/Nothing is accepted and any other argument throws.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlAdditionalWhere = ""
                sqlOrderBy = ""
                sqlBase = "SELECT  [dbo].[PlantingStatus].PlantingStatusId As [ID], [dbo].[PlantingStatus].PlantingStatusDescription AS [Description] FROM [dbo].[PlantingStatus]"
                sqlOrderBy = " ORDER BY [dbo].[PlantingStatus].PlantingStatusDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = CreateWhereFromArrayList(filterArgs)


        Return FetchListForComboControl(filterArgs, sqlBase, sqlWhere, sqlOrderBy, sqlAdditionalWhere)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim columnList() = {DISPLAY_FIELDNAME}
        ' Column names are passed through GetMappedFieldNames because the table being tested
        ' may use mapped names rather than the raw DISPLAY_FIELDNAME.
        columnList = GetMappedFieldNames(columnList)
        Return Data.IsRecordUniqueInDataTable(datTable, row, columnList)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' This function can be overriden in the inherited class
        ' If it is overridden then this function should be called by the overidding sub
        ' with args to set the column settings so as to include the row guid as the first
        ' column
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Used by the find screen. A Nothing filter is replaced with a new FilterArguments, which
    ''' carries the default DeletedDate parameter. The column aliases become the grid headings.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        ' This function is used by the FindForm
        ' In the derived Class the function should be overriden to return the
        ' information as expected by the FindForm.

        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim sqlSelect As String
        Dim sqlWhere As String
        Dim sqlAdditionalWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT " _
                            & "[dbo].[PlantingStatus].PlantingStatusId AS [ID], " _
                            & "[dbo].[PlantingStatus].PlantingStatusDescription AS [Description], " _
                            & "[dbo].[PlantingStatus].DeletedDate AS [Deleted Date], " _
                            & "[dbo].[PlantingStatus].ConcurTimeStamp AS [Concur Time Stamp] " _
                            & "FROM [dbo].[PlantingStatus] "
                sqlAdditionalWhere = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlAdditionalWhere)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet 'IDataObject
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Screen
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        ' Locally no fetch names are defined, so every call throws. Only the
                        ' remote provider can serve FetchDataSet.
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean 'IDataObject
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Screen
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' Locally no generic operations exist, so this always returns False
                        ' with the message in errmsg.
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean 'IDataObject
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.Screen
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsPlantingStatuss() As List(Of PlantingStatus)
        ' No FilterArguments object is passed, so the default DeletedDate parameter that the
        ' FilterArguments constructor adds is not supplied. PlantingStatuss() passes a new
        ' FilterArguments instead.
        Return ListAsPlantingStatuss(Nothing)
    End Function

    Private Function ListAsPlantingStatuss(filterArgs As IFilterArguments) As List(Of PlantingStatus)
        Dim list As New List(Of PlantingStatus)

        Dim strSQrlel As String = "SELECT  " & _
                               "PlantingStatusId, " & _
                               "PlantingStatusDescription, " & _
                               "DeletedDate, " & _
                               "CreatedDateTime, " & _
                               "ConcurTimeStamp " & _
                               "FROM [dbo].[PlantingStatus]"

        Dim strWhere As String = String.Empty

        Dim myDataTable As New DataTable
        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQrlel, strWhere)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each row As DataRow In myDataTable.Rows
            Dim obj As New PlantingStatus(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next

        Return list

    End Function

    Public Function PlantingStatussByDeletedDate(value As Date) As IQueryable(Of PlantingStatus)

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' This selects records whose DeletedDate is on or after the given value, on top of
            ' the constructor's default DeletedDate parameter.
            .DeletedDate(">=") = value
        End With
        Return PlantingStatuss(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPlantingStatussByDeletedDate(value As Date) As List(Of PlantingStatus)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsPlantingStatuss(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        'Objective:
        '   Used when there is no Transaction object - most times.
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        'Objective:
        '   the establishes the connection from an existing transaction.
        'Criteria:
        '   Use only if there is a transaction object.

        MyBase.new(transaction)

    End Sub

    ''' <summary>
    ''' Pass Nothing as the transaction when none is pending. Instances created inside this
    ''' class pass mDbTransaction so their work joins the caller's transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        'Objective: To establish a connection to the database
        'Criteria: Set Transaction to Nothing when there
        '          is no database transaction pending
        '          Instantiate DataObjects with both params
        '          to overide the Application Peristance Mode
        MyBase.new(sysArgs, transaction)

    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction) 'IDataObject
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText

        ' This turns on the base class's DeletedDate handling for this class.
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object) 'IDataObject
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Generic.Dictionary(Of Object, Object))
            ' A row is created first when none exists, so RecordData can be assigned to an
            ' object that was never opened.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' The flags are derived only after the data is copied in. An id of 0 makes the
            ' next save an insert, OldId makes updates target the loaded id, and
            ' RecordIsDeleted follows the EmptyDateValue rule.
            mbIsNew = CType(mDataRow(FieldNames.PlantingStatusId), Integer) = 0
            RecordIsDeleted = Not DeletedDate = EmptyDateValue
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        'Objective: Creates the DataTable that is to be used by this Class.
        'IDataObject

        mDataTable = New DataTable
        With mDataTable
            ' These defaults give a fresh row id 0 (new), an empty description that fails
            ' validation, and an EmptyDateValue DeletedDate (active). CreatedDateTime has no
            ' default and reads as Nothing until set.
            .Columns.Add(New DataColumn(FieldNames.PlantingStatusId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})

        End With
    End Sub

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator chooses how the filter compares when set, for example "&lt;&gt;" in the
        ''' uniqueness check. The getter ignores it.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PlantingStatus.TABLE_NAME, FieldNames.PlantingStatusId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(PlantingStatus.TABLE_NAME, FieldNames.PlantingStatusId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PlantingStatusDescription(Optional ByVal arithOperator As String = "=") As String 'BaseFilterArguments
            Get
                Return GetFilterValue(Of String)(PlantingStatus.TABLE_NAME, PlantingStatus.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(PlantingStatus.TABLE_NAME, PlantingStatus.DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(PlantingStatus.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PlantingStatus.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PlantingStatus.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(PlantingStatus.TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PlantingStatus.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PlantingStatus.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PlantingStatus.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(PlantingStatus.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with the default DeletedDate parameter before
            ' any caller filters are added.
            MyBase.AddDefaultDeletedDateParameter(PlantingStatus.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and PlantingStatusId name the same column.
        ''' </summary>
        Public Const Id As String = "PlantingStatusId"
        Public Const PlantingStatusId As String = "PlantingStatusId"
        Public Const PlantingStatusDescription As String = "PlantingStatusDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  " & _
                               "PlantingStatusId, " & _
                               "PlantingStatusDescription, " & _
                               "DeletedDate, " & _
                               "CreatedDateTime, " & _
                               "ConcurTimeStamp " & _
                               "FROM [dbo].[PlantingStatus]"

        ''' <summary>
        ''' The order and contents must match mDataTableInit and OpenRecordSelect. InitDataRow
        ''' and GetFieldNames copy only the columns listed here.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim fieldNames() As String = {PlantingStatusId,
                        PlantingStatusDescription,
                        DeletedDate,
                        CreatedDateTime,
                        ConcurTimeStamp}
            Return fieldNames
        End Function

    End Class

End Class
