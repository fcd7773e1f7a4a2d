Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text

<DataContract()> _
Partial Public Class ShipmentType
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "ShipmentTypeDescription"
    Public Const ClassNameToText As String = "Shipment Type"
    Public Const TABLE_NAME As String = "[dbo].[ShipmentType]"

    Public SkipDbUniquesness As Boolean


    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The alias supplies the grid column header. This text has no WHERE or ORDER BY.
    ''' ListAsDataTable adds the filter clause and LIST_SQL_ORDER_BY, which starts with a space
    ''' so it can be appended directly.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ShipmentTypeId, ShipmentTypeDescription As [Shipment Type Description] FROM [dbo].[ShipmentType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ShipmentTypeDescription"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As New StringBuilder
            If description.Length > 0 Then description.Append(", ")
            description.Append(ShipmentTypeCode)
            Return description.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "ShipmentTypeCode"
        End Get
    End Property

    ''' <summary>
    ''' Returns the primary key field name for this table.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ShipmentTypeId"
        End Get
    End Property

    ''' <summary>
    ''' Returns the column name to be used as a values for a 'List Control' (ie. lookups)
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ShipmentTypeId"
        End Get
    End Property
    ''' <summary>
    ''' Returns the column name to be used as the text for a 'List Control' (ie. lookups)
    ''' </summary>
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    ''' <summary>
    ''' An unsaved or DBNull id reads as 0. OpenRecord, DeleteRecord and RecordData all treat 0
    ''' as "no saved record". Setting Nothing stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ShipmentTypeId")) Then
                Return 0
            Else
                Return mDataRow("ShipmentTypeId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ShipmentTypeId") = DBNull.Value
            Else
                mDataRow("ShipmentTypeId") = value
            End If
        End Set
    End Property

    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ShipmentTypeDescription As String
        Get
            ' The column defaults to an empty string, so a new row returns "" rather than
            ' DBNull.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Trim turns Nothing into an empty string and strips surrounding spaces, so "  Sea
            ' " is stored as "Sea". A value made only of spaces therefore fails the empty
            ' check in ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' Comparing a DateTime with Nothing tests for DateTime.MinValue, so an unset date
            ' is stored as the EmptyDateValue sentinel instead. RecordIsDeleted is derived
            ' from the same value, so the flag and the column agree after every call to this
            ' setter.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue

            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' CreatedDateTime has no column default, so a row not built through AddNew can
            ' hold DBNull; that case returns Nothing, which is DateTime.MinValue. The insert
            ' and update commands never send this column.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' The stamp stays DBNull until an open or a save fills it, so unsaved records
            ' return Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


    <DisplayName("Code")> _
    <RadPropertyKey(TABLE_NAME, "ShipmentTypeCode")> _
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ShipmentTypeCode As String
        Get
            Return mDataRow("ShipmentTypeCode")
        End Get
        Set(ByVal value As String)
            ' Codes are trimmed like the description. Lookups by code must pass the trimmed
            ' form to match.
            mDataRow("ShipmentTypeCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Resets every piece of state SaveRecord reads. mbIsNew selects INSERT, OldId 0 is the id
    ''' an update would target, and DeletedDate starts at the sentinel so the record is active.
    ''' CreatedDateTime comes from the local clock.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ShipmentTypeId") = 0 'Id is now new unique value and not the cloned copy
    End Sub

#Region "RecordExists"
    ''' <summary>
    ''' Tests for the existence of a record
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. CInt turns Nothing into 0 and throws
    ''' InvalidCastException for non-numeric text.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' test if value is DBNull
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            ' Clearing first drops the default deleted-date parameter that the FilterArguments
            ' constructor adds, so only the Id condition applies.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return MyBase.RecordExists(filterArgs)
    End Function


#End Region
    ''' <remarks>
    ''' All new records must be created through this call and by means of 
    ''' implementing CreateDataRow function.
    ''' </remarks>
    ''' <seealso cref="CreateDataRow()">CreateDataRow</seealso>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        'Defer returning the initialised DataRow to the base class
        Dim datRowInit As DataRow = (New ShipmentType(mSysArgs, mDbTransaction)).mDataTable.NewRow

        ' The template row comes from a fresh instance's table. It therefore carries the
        ' mDataTableInit defaults (id 0, empty strings, EmptyDateValue) rather than this
        ' instance's current values.
        InitDataRow(dataRow, datRowInit, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Returns the record ID given the unique value e.g. for Shipment Type, returns the ID given the [Shipment Type] code
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0, so that case returns a failure result. DBNull or non-numeric text
    ''' throws InvalidCastException before any query runs.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' If ID is 0, then cannot open record, so just return a method result
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If


        '   filter arguments
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The code is matched exactly as given, and stored codes are trimmed.
    ''' ValidateRecordUsingDatabase keeps codes unique across active and deleted rows, so at
    ''' most one saved record matches.
    ''' </summary>
    Public Function OpenRecordByShipmentTypeCode(ByVal shipmentTypeCode As String) As IMethodResult


        '   filter arguments
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ShipmentTypeCode("=") = shipmentTypeCode

        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForShipmentTypeCode(ByVal shipmentTypeCode As String) As Boolean
        '   filter arguments
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ShipmentTypeCode("=") = shipmentTypeCode

        End With
        Return RecordExists(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Saves the record 
    ''' </summary>
    ''' <returns>Returns a MethodResult object</returns>
    ''' <remarks>
    ''' Validates the object and if valid, then either saves a new record or updates the original record.
    ''' </remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myMethodResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        '// KEEP THE FOLLOWING 6 LINES AT TOP OF SaveRecord()
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.raNew
        Else
            action = IObjectEvents.zalbeRexAction.raEdit
        End If

        ' Web and web-service clients skip local validation and SQL. The remote provider saves
        ' the record and returns its error text through result.ErrorMessage, and Broadcast
        ' runs only after the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebServices
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(DirectCast(Me, IDataObject), result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.BrokenBusinessRule
                End If
                Return result

            Case Else

                ' This is cleared on every attempt so a concurrency failure from an earlier
                ' save does not leave the flag set.
                ReOpenRequired = False
                'Validate the object
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database checks add to the same list as the field checks, so the caller gets
                ' every error at once. They run even when the field checks have already
                ' failed.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                'If the object hasn't been updated then do not save it.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' Create ADO.NET DB command to insert or update the record
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Execute the DB command
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ' UPDATE : Record does not exist on database i.e. has been deleted by another user.
                        ReOpenRequired = True
                        ' Zero rows means the UPDATE's WHERE on id and ConcurTimeStamp matched
                        ' nothing. ReOpenRequired tells the caller to reload before retrying,
                        ' and the row keeps its pending changes.
                        Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseConcurrency)
                    Else
                        ' ADD :  One row has been inserted.  Get the identity and concurrency timestamp
                        If mbIsNew Then
                            ' ReturnId holds SCOPE_IDENTITY only for inserts; on updates it
                            ' merely echoes @WhereId.
                            mDataRow("ShipmentTypeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If

                        ' Storing the new stamp is what lets the next update's WHERE match.
                        ' Without it, a second save from this object would fail as a
                        ' concurrency conflict.
                        If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                        'If the audit trail is required then generate it based on the record data (prior to AcceptChanges call)
                        SaveRecordAudit(action)


                        ' The following code needs to be called after the record has been saved in order to accept the row changes
                        ' so the object is not in a 'changed' state.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If
                        ' Later updates target OldId through @WhereId. After an insert, OldId
                        ' must take the new identity, or the next update would look for id 0.
                        OldId = ID

                        mbIsNew = False
                        myMethodResult.Result = IMethodResult.MethodResultStatus.Success

                    End If

                Catch ex As Exception
                    ' On an exception the row keeps its pending changes and mbIsNew is
                    ' unchanged, so a retry repeats the same insert or update.
                    myMethodResult = New MethodResult("Error Saving Shipment Type", ex)
                End Try

                Return myMethodResult
        End Select
    End Function

    ''' <summary>
    ''' Saves the checkedlist data using the values from the ListBox 
    ''' </summary>
    ''' <returns>Returns a MethodResult object</returns>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        'Note:  The following code allows for checked list changes to be implemented in an alternate way, rather than directly in the database.
        'This allows use to be made of the audit log and sync.  synching a record with the parent deleted simultaneously in both databases can create a 'slash-and-burn' effect
        ' on the checked list data, resulting in deletion of data not intentionally deleted by either user.
        ' Implementing the checked list data changes independent of the parent record lifecycle frees it from 'slash-and-burn', but does of course means the audit trail data & sync become
        ' reliant on the addition/deletion of checklist records to convey the change.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebServices
                Dim result As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(DirectCast(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.BrokenBusinessRule
                End If
                Return result

            Case Else

                Dim parentKey As Integer = CInt(parentId)

                Dim filterArgs As New FilterArguments()
                With filterArgs
                    For counter As Integer = 0 To checkedValues.Length - 1
                        Dim childKey As Integer = CInt(checkedValues(counter))
                        .ClearFilterParameters()
                        If RecordExists(filterArgs) Then
                            'Do nothing as child already exists
                        Else
                            'New relationship parent/child has been created
                            AddNew()
                            Dim methodResult2 As IMethodResult = SaveRecord(False) 'Don't broadcast event for child
                            If methodResult2.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResult2
                            End If
                        End If
                    Next

                    For counter As Integer = 0 To unCheckedValues.Length - 1
                        Dim childKey As Integer = CInt(unCheckedValues(counter))
                        .ClearFilterParameters()
                        .Id("=") = childKey

                        If RecordExists(filterArgs) Then
                            ' Delete as it no longer exists i.e. 'checked' removed as unchecked
                            EnforceDelete = True
                            Dim methodResult2 As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methodResult2.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methodResult2
                            End If

                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    ''' <summary>
    ''' Returns true if the object has changes pending to be saved
    ''' </summary>
    ''' <remarks>
    ''' A value of TRUE indicates that the object requires saving.
    ''' </remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    ''' <summary>
    ''' Dynamically generate the DbCommands to perform the requested ADO operation.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' Dynamically build the Insert and Update commands
        Dim myDbCommand As DbCommand
        ' The SQL is chosen by mbIsNew, while the parameter directions follow bIsInsert.
        ' Callers must pass bIsInsert equal to mbIsNew, as SaveRecord does, or the timestamp
        ' parameter will not fit the statement.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Add .net parameters to Insert and Update commands created in SaveRecordDbCommandCreate
    ''' </summary>
    ''' <param name="myDb">The database.</param>
    ''' <param name="myDbCommand">the .net command returned from CreateInsertDbCommand or CreateUpdateDbCommand.</param>
    ''' <param name="bIsInsert">Boolean flag indicating whether an Insert or Update is being done.</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Names are given without the @, which the Enterprise Library SQL Server database
        ' adds. They must match the placeholders in CreateInsertDbCommand.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ShipmentTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "ShipmentTypeCode", DbType.String, Me.ShipmentTypeCode)

        ' This is added as a SqlParameter, so the command must be a SqlCommand; with any other
        ' provider this cast throws InvalidCastException.
        Dim sqlParameter As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert no stamp exists yet; it comes back from the SELECT that follows the
            ' INSERT.
            sqlParameter.Direction = ParameterDirection.Output
        Else
            ' On update the stamp read with the record goes in for the WHERE comparison, and
            ' the newly generated stamp comes back out.
            sqlParameter.Direction = ParameterDirection.InputOutput
            sqlParameter.Value = Me.ConcurTimeStamp  'Ensures record has not changed since it was read

        End If


        ' Both statements assign @ReturnId: the new identity on insert, and the unchanged
        ' @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    ''' <summary>
    ''' Returns an Insert DbCommand for the database.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sCommand As StringBuilder = New StringBuilder()

        ' Dynamically build the Insert command
        '  Note: All parameters are prefixed with the @ sign.
        sCommand.Append("INSERT INTO [dbo].[ShipmentType](")
        sCommand.Append(DISPLAY_FIELDNAME)
        sCommand.Append(", DeletedDate")
        sCommand.Append(", ShipmentTypeCode")
        sCommand.Append(") VALUES(")
        sCommand.Append(" @ShipmentTypeDescription")
        sCommand.Append(", @DeletedDate")
        sCommand.Append(", @ShipmentTypeCode")
        ' SCOPE_IDENTITY returns the identity generated in this batch's scope, so identities
        ' created by triggers on other tables cannot be picked up. The same SELECT reads back
        ' the stamp the server generated for the new row.
        sCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ShipmentType] WHERE ShipmentTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sCommand.ToString)
    End Function


    ''' <summary>
    ''' Returns an Update DbCommand for the database
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sCommand As StringBuilder = New StringBuilder()

        ' Dynamically build the Update statement
        sCommand.Append("UPDATE [dbo].[ShipmentType]")
        sCommand.Append(" SET ")
        sCommand.Append(SaveRecordUpdateSQLGet())
        ' Add the Where clause so as to ensure record has been updated using the latest 
        ' Concurrency Time stamp i.e. has not been updated between the time the record was
        ' read and the attempt to Update it i.e if the record was updated by someone else
        ' then the Concurrency Timestamp column in the database would have been 
        ' automatically updated and will no longer match.  If the record has been updated
        ' we want the update to fail.
        sCommand.Append(" WHERE ShipmentTypeId = @WhereId")
        sCommand.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
        'Retrieve the new concurrency timestamp
        sCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ShipmentType] WHERE ShipmentTypeId=@WhereId")


        Dim command As DbCommand = myDb.GetSqlStringCommand(sCommand.ToString)
        ' Add the Where clause parameters
        myDb.AddInParameter(command, "WhereId", DbType.Int32, OldId)
        Return command
    End Function


    ''' <summary>
    ''' Only emptiness is tested here. Because the setters trim, a value of only spaces counts
    ''' as empty.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Field Tests
        If String.IsNullOrEmpty(ShipmentTypeDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        If String.IsNullOrEmpty(ShipmentTypeCode) Then
            errors.Add(New ValidateRecordResult("ShipmentTypeCode", "Code must be specified."))
        End If

        Return errors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))


        Dim filterArgs As New FilterArguments()
        With filterArgs

            ' With the filters cleared, deleted rows are included, so a code held by a deleted
            ' record also blocks the save, as the message says. Excluding the record's own ID
            ' lets an edit keep its code, while a new record has ID 0, so every row with that
            ' code counts. For example, editing id 7 with code AIR fails only if another id,
            ' such as 12, already has AIR.
            .ClearFilterParameters()
            .ShipmentTypeCode("=") = Me.ShipmentTypeCode
            .Id("<>") = ID

            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("ShipmentTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' Check that we are working with the latest version 
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' This matches on OldId and the stamp this object holds. If another user has saved since
    ''' the read, the stored stamp differs and no row matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        'Filter the request for the current concurrency timestamp...
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function


    ''' <summary>
    ''' value must not be Nothing, because Equals is called on it. Only a boxed Integer 0 is
    ''' caught by the zero check; a Long 0 or the string "0" is not.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' If ID is 0, then cannot open record, so just return a method result
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " record where ShipmentTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            ' Remote clients delete through the provider, which also receives EnforceDelete.
            ' Broadcast runs only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebServices
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(DirectCast(Me, IDataObject), value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.raDelete, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.BrokenBusinessRule
                End If
                Return result
            Case Else
                Try
                    Dim deleteResult As IMethodResult = OpenRecord(value)

                    'Check whether the record has already been deleted.
                    If deleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' Already deleted - a reactivate (ReActivateRecord) must be performed before a new delete.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult 'Record could not be opened.
                    End If

                    deleteResult = DeleteRecordOK(value, True)

                    'The following code delete will ONLY be executed if the data object is not referenced by any other data object or table
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    'Delete any records in child or related tables
                    deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    Dim filterArgs As New FilterArguments()

                    With filterArgs
                        .ClearFilterParameters()

                        .Id("=") = value

                        Using command As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, command)
                        End Using
                    End With

                    ' This flag is set only after the delete command ran without throwing. Any
                    ' exception, including a foreign key violation, leaves it unchanged and
                    ' skips the audit and broadcast.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.raDelete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    'Check for foreign key constraint error
                    If ex.GetType Is GetType(SqlClient.SqlException) Then
                        Dim oSQLErr As SqlClient.SqlException = CType(ex, SqlClient.SqlException)
                        'Number 547 = Foreign Key Constraint error
                        If oSQLErr.Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    Return New MethodResult("Error Deleting 'Shipment Type' Record: " & ex.Message, ex)

                End Try

        End Select

    End Function

    ''' <summary>
    ''' Checks whether delete record is OK without attempting to delete the record.
    ''' </summary>
    ''' <param name="value">primary key to record</param>
    ''' <param name='ignoreWarnings'>True to accept "warning" status to delete record</param>
    ''' <remarks>
    ''' Caller needs to call MethodResult.Result to determine whether it can go ahead and delete record:
    ''' If MethodResult.Result = MethodResult.MethodResultStatus.Success, method result indicates no errors.
    ''' If MethodResult.Result = MethodResult.MethodResultStatus.Failure, delete is not allowed - there are errors.
    ''' If MethodResult.Result = MethodResult.MethodResultStatus.Warning, delete is possible BUT the user needs to see a confirmation message.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebServices
                Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)
                ' The provider reports its verdict through result.ErrorMessage and
                ' result.WarningMessage.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(DirectCast(Me, IDataObject), value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result
            Case Else

                Dim okResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)
                Dim className As String = ClassNameAsWords

                If Len(okResult.ErrorMessage) > 0 Then Return okResult

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    If Len(okResult.WarningMessage) > 0 Then
                        Return okResult
                    End If
                End If

                okResult.Result = IMethodResult.MethodResultStatus.Success
                Return okResult
        End Select

    End Function

    ''' <summary>
    ''' Deletes a record and its children based on the ID of the root object.
    ''' </summary>
    ''' <remarks>
    ''' This function is useful for callers that want to delete list of records that return more than one record.
    ''' </remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ShipmentType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        ' The filter is not cleared, so the constructor's default deleted-date parameter stays
        ' part of the delete filter.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Shipment Type", ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the filter arguments used for deleting records; the default deleted date filter is cleared when the delete is enforced.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()

        If EnforceDelete Then
            'Clear filter which defaults deleted date filter...
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function


    ''' <summary>
    ''' Re-activates previously deleted record.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If Not "DeletedDate".Length <> 0 Then Exit Sub

        'Open a new object in order to set the DeletedDate to its empty date value.
        Dim objectToBeReactivated As New ShipmentType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = objectToBeReactivated.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(result.ErrorMessage)
        End If

        Dim originalDeletedDate As DateTime = objectToBeReactivated.DeletedDate.AddMinutes(-1) 'Subtract by 1 minute to determine the original date in order to reactivate children whose timestamps will be a couple of seconds earlier.
        ' originalDeletedDate must be read before this line, which overwrites the deleted date
        ' with the sentinel and, through the setter, clears RecordIsDeleted.
        objectToBeReactivated.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' Failures surface as ApplicationException rather than as a result, so callers must
        ' catch them.
        result = objectToBeReactivated.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(result.ErrorMessage)
        End If

        'Reactivate any children or related records...
        ReActivateChildRecords(value, originalDeletedDate)


    End Sub

    ''' <param name="originalDeletedDate">The timestamp for the record to be reactivated + 1 minute.  Used to determine all children before deletion timestamp.</param>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#Region "ShipmentTypes and ListAsShipmentTypes"

    ''' <summary>
    ''' Returns all records as a queryable list of ShipmentTypes.
    ''' </summary>
    Public Function ShipmentTypes() As IQueryable(Of ShipmentType)
        Return ShipmentTypes(New FilterArguments)
    End Function

    ''' <param name="filterArgs">Filter arguments.</param>
    ''' <returns>queryable list of BusinessObjects.</returns>
    Private Function ShipmentTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ShipmentType)
        Dim listOfShipmentTypes As New List(Of ShipmentType)
        Dim sql As String = FieldNames.OpenRecordSelect
        'NOTE: If using OpenRecord(), then if DbTransAction is null, CreateCommand will create one   
        Dim orderBySql = String.Empty


        Dim datTable As DataTable
        Dim shipmentTypeItem As ShipmentType

        'Fetch table and then define new objects from it
        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As DataRow In datTable.Rows
            ' Create new instance of the object and initialise its DbTransaction
            shipmentTypeItem = New ShipmentType(mSysArgs, mDbTransaction)
            shipmentTypeItem.OpenRecordByDataRow(row)
            listOfShipmentTypes.Add(shipmentTypeItem)
        Next

        Return listOfShipmentTypes.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' Returns all records as a datatable
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the DataTable of all Records
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable

        Dim initialSQL As String, endActual As String, endSQL As String, orderBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebServices
                ' Web clients get the table from the provider, and the SQL below is never used
                ' for them.
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(DirectCast(Me, IDataObject), filterArgs)
            Case Else
                'Select the Intial SQL, End Actual and End SQL clauses depending on the FetchType specified in filtering args
                Select Case filterArgs.OptionalStringArgument
                    ' Only the empty fetch type is supported; any other OptionalStringArgument
                    ' throws SystemException.
                    Case ""
                        initialSQL = LIST_SQL
                        endActual = LIST_SQL_ORDER_BY
                        endSQL = ""

                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The filter clause is built from filterArgs, including the default
                ' deleted-date parameter unless the caller cleared it.
                orderBy = Data.CreateWhereFromArrayList(filterArgs)

                ' Create a command that corresponds to the requested fetch type
                Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, initialSQL, orderBy, endActual, endSQL)
                    ' Return the DataTable which is the result of the executing the command.
                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
                End Using

        End Select

        Return datTable
    End Function
#End Region

#Region "ListAsShipmentTypes"
    ''' <summary>
    ''' Returns all records as a generic list of ShipmentTypes.
    ''' </summary>
    Public Function ListAsShipmentTypes() As List(Of ShipmentType)
        Return ListAsShipmentTypes(Nothing)
    End Function

    ''' <param name="filterArgs">Filter arguments.</param>
    ''' <returns>generic list of BusinessObjects.</returns>
    Private Function ListAsShipmentTypes(ByVal filterArgs As IFilterArguments) As List(Of ShipmentType)
        Dim listOfShipmentTypes As New List(Of ShipmentType)
        Dim sql As String = FieldNames.OpenRecordSelect
        'NOTE: If using OpenRecord(), then if DbTransAction is null, CreateCommand will create one   
        Dim orderBySql = String.Empty


        Dim datTable As DataTable
        Dim shipmentTypeItem As ShipmentType

        'Fetch table and then define new objects from it
        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As DataRow In datTable.Rows
            ' Create new instance of the object and initialise its DbTransaction
            shipmentTypeItem = New ShipmentType(mSysArgs, mDbTransaction)
            shipmentTypeItem.OpenRecordByDataRow(row)
            listOfShipmentTypes.Add(shipmentTypeItem)
        Next

        Return listOfShipmentTypes
    End Function
#End Region

    ''' <summary>
    ''' Returns the ComboBox list which is shown with the Description column
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the ComboBox list sorted and shown with the Description column
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSELECT, sqlWHERE, orderBy, endSQL As String

        'Select SELECT statement, WHERE, ORDER BY and Condition (optional last line) depending on the FetchType specified in filtering args
        Select Case filterArgs.OptionalStringArgument
            Case ""
                endSQL = String.Empty
                orderBy = String.Empty
                ' The columns are aliased ID and Description for the combo, not ValueMember
                ' and DisplayMember.
                sqlSELECT = "SELECT  [dbo].[ShipmentType].ShipmentTypeId As [ID], [dbo].[ShipmentType].ShipmentTypeDescription AS [Description] FROM [dbo].[ShipmentType]"
                orderBy = " ORDER BY [dbo].[ShipmentType].ShipmentTypeDescription ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWHERE = Data.CreateWhereFromArrayList(filterArgs)

        'Retrieve the DataTable object...
        Return FetchListForComboControl(filterArgs, sqlSELECT, sqlWHERE, orderBy, endSQL)

    End Function

    ''' <summary>
    ''' Fetches a list to test for uniqueness
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim codes(0) As String
        codes(0) = "ShipmentTypeCode"

        ' GetMappedFieldNames turns the property name into the column name used in datTable.
        ' Only the code is tested, the same field ValidateRecordUsingDatabase checks against
        ' the database.
        codes = GetMappedFieldNames(codes)

        Return Data.IsRecordUniqueInDataTable(datTable, row, codes)

    End Function


    ''' <summary>
    ''' FetchList returns a collection of records.
    ''' </summary>
    ''' <param name="filterArgs">contains filtering criteria</param>
    ''' <returns>collection in object form which needs casting prior to used.</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        Const EXCLUDING_PRIMARY_KEY = 0

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        ' filterArgs must be a ShipmentType.FilterArguments or this DirectCast throws. The Id
        ' > 0 condition is written into the caller's own filter object, so it stays on that
        ' object after the call.
        DirectCast(filterArgs, FilterArguments).Id(">") = EXCLUDING_PRIMARY_KEY

        Dim sqlSELECT, sqlWHERE, sqlORDERBY As String

        'Select SELECT statement, WHERE, ORDER BY and Condition (optional last line) depending on the FetchType specified in filtering args
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSELECT = "SELECT " & _
                    "[dbo].[ShipmentType].ShipmentTypeId AS [ID], " & _
                    "[dbo].[ShipmentType].ShipmentTypeDescription AS [Description], " & _
                    "[dbo].[ShipmentType].DeletedDate AS [Deleted Date], " & _
                    "[dbo].[ShipmentType].ConcurTimeStamp AS [Concur Time Stamp], " & _
                    "[dbo].[ShipmentType].ShipmentTypeCode AS [Code] " & _
                "FROM [dbo].[ShipmentType] "
                sqlORDERBY = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWHERE = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSELECT, sqlWHERE, orderBySql, sqlORDERBY)

    End Function


    ''' <summary>
    ''' FetchDataSet returns a set of collections eagerly fetched
    ''' </summary>
    ''' <param name="fetchName">Represents the name of the fetch method.</param>
    ''' <param name="filterArgs">Represent the criteria of how the data should be filtered.</param>
    ''' <returns>A datatable is returned within a dataset object which needs casting prior to used.</returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Dim ds As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebServices
                ds = mSysArgs.DalvaVanProvider.FetchDataSet(DirectCast(Me, IDataObject), fetchName, filterArgs)
            Case Else
                ' Local clients have no named fetches, so every fetchName throws
                ' SystemException.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
        Return ds

    End Function


    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebServices
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), methodName, szData, errmsg)
            Case Else

                ' Local clients support no method names, so every call returns False with a
                ' message in errmsg.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebServices
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(DirectCast(Me, IDataObject), fetchName, dsData, errMsg)
            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function
#Region "HISTORY"
#Region "ListAsShipmentTypesByDeletedDate"

    ''' <returns>queryable list of ShipmentTypes.</returns>
    ''' <remarks>
    ''' Returns the records whose DeletedDate is on or after the given value.
    ''' </remarks>
    Public Function ShipmentTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of ShipmentType)
        Dim filterArgs As New FilterArguments
        ' The constructor's default deleted-date parameter is not cleared before this
        ' condition is added.
        filterArgs.DeletedDate(">=") = value
        Return ShipmentTypes(filterArgs)
    End Function

    ''' <returns>datatable.</returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <returns>generic list of ShipmentTypes.</returns>
    Public Function ListAsShipmentTypesByDeletedDate(ByVal value As DateTime) As List(Of ShipmentType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsShipmentTypes(filterArgs)
    End Function

    ''' <summary>
    ''' FetchListForComboControlByDeletedDate returns a combo list collection matching the deleteddate filter property.
    ''' </summary>
    ''' <returns>collection matching the deleteddate filter criteria</returns>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


#End Region
#Region "RecordCountByDeletedDate"
    ''' <summary>
    ''' RecordCountByDeletedDate is based on RecordCount().
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Default Class constructor is marked as Public so as to permit BusinessEntity() to create a temporary instance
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

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the "Unable to delete" failure message in DeleteRecord.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' This must list the same columns, in the same order, as FieldNames.OpenRecordSelect
        ' and mDataTableInit.
        Return "SELECT  ShipmentTypeId, ShipmentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ShipmentTypeCode FROM [dbo].[ShipmentType]"
    End Function

    ''' <summary>
    ''' Gets or sets the record data as a dictionary of field values.
    ''' </summary>
    ''' <remarks>Used by the Synchronisation process to sync records retrieved from the Web Services.</remarks>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' The row is created first when none exists, so the dictionary values have
            ' somewhere to land.
            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(value, mDataRow)

            ' State is derived after copying. OldId takes the incoming id, and an id of 0
            ' marks the record new, so a synced record with id 0 is inserted and any other id
            ' is updated in place. The CType throws if the dictionary set the id to DBNull.
            OldId = ID
            mbIsNew = (CType(mDataRow("ShipmentTypeId"), Integer) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' The defaults make a new row usable without DBNull checks: id 0 means unsaved, strings
    ''' start empty, and DeletedDate starts at the sentinel so the record is active.
    ''' CreatedDateTime has no default, and a Nothing default for ConcurTimeStamp is stored as
    ''' DBNull, which is why those getters test IsDBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn = New DataColumn("ShipmentTypeId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("ShipmentTypeDescription", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("ShipmentTypeCode", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

        End With
    End Sub

End Class
