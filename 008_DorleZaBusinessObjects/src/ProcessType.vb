Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' This class represents a Process Type which is used when grouping processes together
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class ProcessType
    Inherits BaseBusinessClass

#Region "Constants"

    ''' <summary>
    ''' DISPLAY_FIELDNAME specifies the field used to display this record.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProcessTypeDescription"

    ''' <summary>
    ''' The proper printable name of this class which can be used to display error texts or UI elements.
    ''' </summary>
    Public Const ClassNameToText As String = "Process Type"

    ''' <summary>
    ''' TABLE_NAME specified name of underlying table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProcessType]"

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The aliases become the column headers of ListAsDataTable. The ORDER BY is kept in its
    ''' own constant and passed to CreateCommand separately from the WHERE text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProcessTypeId, ProcessTypeCode As [Process Type Code], ProcessTypeDescription As [Process Type Description] FROM [dbo].[ProcessType]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProcessTypeDescription"

    Public Enum ProcessTypeIndex
        Undefined = 0
        RecalculateStoredCosts = 1
    End Enum

#End Region

#Region "Overrides"
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ProcessType.FilterArguments()
    End Function
#End Region

#Region "Shared Functions"

    ''' <summary>
    ''' Maps property names used in filter expressions to column names. DISPLAY_FIELDNAME equals
    ''' the ProcessTypeDescription property name, so that case covers the description. Any
    ''' property not listed throws NotSupportedException.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "ProcessTypeCode"
                Return FieldNames.ProcessTypeCode
            Case DISPLAY_FIELDNAME
                Return FieldNames.ProcessTypeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "Properties"

    ' used to tell UI to use custom functionality
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' When GenericUIEnabled returns True the UI will not use Custom screens
            Return False
        End Get

    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription()
    End Function

    ''' <summary>
    ''' Yields the code alone; ToString uses it, so lists and messages show the code rather than
    ''' the description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim usName As New System.Text.StringBuilder
            If usName.Length > 0 Then usName.Append(", ")
            usName.Append(ProcessTypeCode)
            Return usName.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.ProcessTypeCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ProcessTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ProcessTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FieldNames.ProcessTypeDescription
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Determines if an another user has updated this record since it was first read.
    ''' </summary>
    ''' <value></value>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get

            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the value OpenRecord, DeleteRecord and RecordData treat
            ' as having no stored record.
            If IsDBNull(mDataRow(FieldNames.ProcessTypeId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ProcessTypeId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.ProcessTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.ProcessTypeId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord checks only that the code is not empty; the 50-character limit is
    ''' declared here for attribute-based validation.
    ''' </summary>
    <DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, FieldNames.ProcessTypeCode),
    StringLength(50),
    Required(ErrorMessage:="Code is required")>
    Public Property ProcessTypeCode() As String
        Get
            Return mDataRow(FieldNames.ProcessTypeCode)
        End Get
        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into an empty string and strips surrounding spaces, so a
            ' blank or whitespace-only code reaches ValidateRecord as empty and is rejected.
            mDataRow(FieldNames.ProcessTypeCode) = Trim(Value)
        End Set
    End Property

    <DisplayName("Description"),
    RadPropertyKey(TABLE_NAME, FieldNames.ProcessTypeDescription),
    StringLength(100),
    Required(ErrorMessage:="Description is required")>
    Public Property ProcessTypeDescription() As String
        Get
            Return mDataRow(FieldNames.ProcessTypeDescription)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.ProcessTypeDescription) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Shadows Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As DateTime)
            ' MinValue and EmptyDateValue both mean not deleted. RecordIsDeleted is derived
            ' from the normalised value, so the flag and the stored date agree after this
            ' setter.
            If Value = DateTime.MinValue Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
 DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return DateTime.MinValue
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()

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

#End Region

#Region "Methods"

#Region "Save"

    Public Overrides Sub AddNew()
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        MyBase.RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list, so a save never writes this time;
        ' it is only the in-memory value until the record is reloaded.
        mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now()
        ' EmptyDateValue marks the record as active, the same value the DeletedDate setter and
        ' RecordData test against.
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        MyBase.OldId = 0

        ' Code and description are kept, so saving the clone before changing its code fails
        ' the duplicate-code check in ValidateRecordUsingDatabase.
        mDataRow(FieldNames.ProcessTypeId) = 0

    End Sub
#End Region

#Region "Read Data"

    ''' <summary>
    ''' Gets a count of the number of entries matching the where clause embedded within the incoming filterArgs string
    ''' </summary>
    ''' <param name="filterArgs">Contains the SQL arguments for the operation</param>
    ''' <returns>True if exists, else False.</returns>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Tests for record uniqueness by searching upon using the supplied Value which corresponds to the Primary key
    ''' <para>Returns False where value is DBNULL.</para>
    ''' <para>Returns True if record exists, else False.</para>
    ''' </summary>
    ''' <param name="value">Primary Key value to test for</param>
    ''' <returns>True if exists, else False.</returns>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' Only DBNull is short-circuited; any other value is passed on as the Id filter, which
        ' takes an Integer.
        If IsDBNull(value) Then Return False
        Dim filterArguments As New FilterArguments
        With filterArguments
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArguments)
    End Function

    ''' <summary>
    ''' Initialises a data row in accordance with what should be found in a database for corresponding table.
    ''' <para>The method does this by first validating that the primary key values match. When new records are
    ''' saved these keys values are updated with the respective database auto generated values to
    ''' maintain uniqueness. </para>
    ''' <para>When a keys value does not match the row is simply replaced with a NewRow of values.</para>
    ''' </summary>
    ''' <param name="dataRow">The row to validate and initialise with reference to it's associated database table.</param>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim newRow As DataRow
        ' The extra instance exists only to supply a blank row with this class's column
        ' schema, under the same transaction.
        Dim classInstance As New ProcessType(mSysArgs, mDbTransaction)
        newRow = classInstance.mDataTable.NewRow

        InitDataRow(dataRow, newRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Simply returns the Id for a known Code.
    ''' </summary>
    ''' <param name="value">The known Code</param>
    ''' <returns>The Id value (normally supplied)</returns>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    ''' <summary>
    ''' Overriden function to Get field names for the underlying table
    ''' </summary>
    ''' <returns></returns>
    Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing yields 0, so a missing id is rejected here. A value that cannot
        ' convert to Integer throws InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArguments As New FilterArguments
        With filterArguments
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArguments)

    End Function

    ''' <summary>
    ''' Retrieves a single record (the first found matching selection criteria) and populates the
    ''' underlying member mDataRow (effectively loading the row).
    ''' </summary>
    ''' <param name="filterArgs">Contains the SQL arguments for the operation</param>
    ''' <returns>True if success, else False.</returns>
    Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Recall the row data from the database for a given Process Type Code and updates the 
    ''' underlying member mDataRow (effectively loading the row).
    ''' </summary>
    ''' <param name="processTypeCode">The value of the Process Type Code to open the record by</param>
    Public Function OpenRecordByProcessTypeCode(ByVal processTypeCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProcessTypeCode = processTypeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Returns True if a record is found for given processTypeCode.
    ''' </summary>
    ''' <param name="processTypeCode">The processTypeCode to search for.</param>
    ''' <returns>True if exists, else False.</returns>
    Public Function RecordExistsForProcessTypeCode(ByVal processTypeCode As String) As Boolean
        Dim filterArguments As New FilterArguments
        With filterArguments
            .ClearFilterParameters()
            .ProcessTypeCode = processTypeCode
        End With
        Return RecordExists(filterArguments)
    End Function
#End Region

#Region "Save Record"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.rAdd
        Else
            action = IObjectEvents.zalbeRexAction.rUpdate
        End If

        ' Web and web service clients hand the whole save to DalvaVanProvider. The local
        ' validation, concurrency check and audit below do not run for them, and events are
        ' broadcast only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Dim webResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, webResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    webResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    webResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return webResult
        End Select

        ' Cleared here so a flag left by an earlier concurrency failure does not outlive this
        ' attempt.
        ReOpenRequired = False


        ' Both checks run before the HasChanges test, so an unchanged record can still fail on
        ' a duplicate code or a stale stamp. A record that passes and has no changes returns
        ' Success without a database write, audit or broadcast.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        ElseIf Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The update's WHERE clause also matches ConcurTimeStamp, so zero affected rows
            ' means the stored row changed or vanished since it was read. ReOpenRequired tells
            ' the caller to reload before trying again, and nothing is audited or broadcast in
            ' that case.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            If mbIsNew Then
                ' Only the insert needs the generated id; on an update ReturnId is just
                ' @WhereId.
                mDataRow(FieldNames.ProcessTypeId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
            End If

            ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new stamp is always
            ' copied in. Without it the next update would compare a stale stamp, match no row
            ' and report a concurrency error.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)
            End If

            SaveRecordAudit(action)

            ' AcceptChanges marks the current values as original, so the DataRow reports no
            ' pending changes until it is edited again.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(action, ID)

            ' OldId is what CreateUpdateDbCommand binds to @WhereId and IsTimeStampCurrent
            ' filters on, so it must follow the saved id. Clearing mbIsNew makes the next save
            ' an update.
            OldId = ID
            mbIsNew = False

            result.Result = IMethodResult.MethodResultStatus.Success


        Catch ex As Exception

            result = New MethodResult("Error Saving Process Type", ex)

        End Try

        Return result

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Dim webResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, webResult.ErrorMessage) Then
                    webResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    webResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return webResult
        End Select

        Dim thisParentId As Integer = CInt(parentId)

        Dim filterArguments As New FilterArguments
        With filterArguments
            Dim checkedValue As Integer
            For index As Integer = 0 To checkedValues.Length - 1
                checkedValue = CInt(checkedValues(index))
                .ClearFilterParameters()
                .Id = checkedValue
                If RecordExists(filterArguments) = False Then
                    AddNew()
                    ' Events are not broadcast per item. The first failure returns at once,
                    ' and rows saved before it stay saved.
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

            Dim unCheckedValue As Integer
            For index As Integer = 0 To unCheckedValues.Length - 1
                unCheckedValue = CInt(unCheckedValues(index))
                .ClearFilterParameters()
                .Id = unCheckedValue
                If RecordExists(filterArguments) = True Then
                    ' EnforceDelete stays True on this instance after the loop, so later
                    ' DeleteRecord calls on it skip the already-deleted shortcut.
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArguments, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property


    ''' <summary>
    ''' This function is the business rules for determining whether to create and insert or update command.
    ''' </summary>
    ''' <param name="myDb">Populated Database instance.</param>
    ''' <param name="bIsInsert">Flag indicating whether the user desires and insert of update.</param>
    ''' <returns>An DbCommand object.</returns>
    Protected Overrides Function SaveRecordDbCommandCreate( _
        ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        ' The command text follows mbIsNew while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, and the two must agree or the stamp parameter
        ' will not suit the statement.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Creates and returns a suitable DBCommand object for performing an SQL Insert on the underlying table
    ''' </summary>
    ''' <param name="myDb">Populated Database instance.</param>
    ''' <returns>DBCommand</returns>
    ''' <remarks> Override this to change default Insert command and CommandType</remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlInsert As New System.Text.StringBuilder
        sqlInsert.Append("INSERT INTO [dbo].[ProcessType](")
            sqlInsert.Append("ProcessTypeCode")
            sqlInsert.Append(", ProcessTypeDescription")
            sqlInsert.Append(", DeletedDate")
        sqlInsert.Append(") VALUES(")
        sqlInsert.Append(" @" & FieldNames.ProcessTypeCode)
        sqlInsert.Append(", @" & FieldNames.ProcessTypeDescription)
        sqlInsert.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY returns the identity created in this statement's scope, so rows
        ' inserted by triggers into other tables do not change the id returned. The same batch
        ' reads the new row's stamp so the first update can compare it.
        sqlInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProcessType] WHERE ProcessTypeId= SCOPE_IDENTITY()")
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sqlInsert.ToString)
        Return dbCommand

    End Function
    ''' <summary>
    ''' Creates and returns a suitable DBCommand object for performing an SQL Update on the underlying table
    ''' </summary>
    ''' <param name="myDb">Populated Database instance.</param>
    ''' <returns>DBCommand</returns>
    ''' <remarks> Override this to change default Update command and CommandType</remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlCheck As New System.Text.StringBuilder
        sqlCheck.Append("UPDATE [dbo].[ProcessType] SET ")
        sqlCheck.Append(SaveRecordUpdateSQLGet())
        ' OldId and the stamp read with the record must both still match, which is the
        ' optimistic concurrency check. The trailing SELECT refreshes @ConcurTimeStamp with
        ' the row's new value, so the record can be saved again without reopening.
        sqlCheck.Append(" WHERE ProcessTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlCheck.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProcessType] WHERE ProcessTypeId=@WhereId")

        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sqlCheck.ToString)
        ' WhereId uses OldId, the id the record was read with, not ID, so an in-memory id
        ' change does not redirect the update.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand

    End Function

    ''' <summary>
    ''' Adds paramaters to the incoming DbCommand instance that match the relevent fields to be compared
    ''' </summary>
    ''' <param name="myDb">Populated Database instance.</param>
    ''' <param name="myDbCommand">The out going DbCommand instance populated with relevant parameters.</param>
    ''' <param name="bIsInsert">Flag indicating whether the user desires and insert of update.</param>
    ''' <remarks> Override this to change default parameters or add extra parameters accordingly.</remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters( _
        ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Set new parameters matching new values conditional to Insert or Update operation
        myDb.AddInParameter(myDbCommand, FieldNames.ProcessTypeCode, DbType.String, Me.ProcessTypeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ProcessTypeDescription, DbType.String, Me.ProcessTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' New Params to refetch or update values from the database
        Dim paramTimestamp As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no stamp to compare, so the parameter only receives one. An update
        ' sends the stamp read earlier and gets the new one back through the same parameter.
        ' The cast to SqlCommand means mDb must produce SQL Server commands, or an
        ' InvalidCastException is thrown.
        If bIsInsert Then
            ' Set the value to variable during the insert
            paramTimestamp.Direction = ParameterDirection.Output
        Else
            ' Set the value to the control during the update
            paramTimestamp.Direction = ParameterDirection.InputOutput
            paramTimestamp.Value = Me.ConcurTimeStamp
        End If

        ' Both statements assign @ReturnId, so the output parameter is added for inserts and
        ' updates alike.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)



    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ValidateRecord = New List(Of IValidateRecordResult)
        ' Because the setters trim, this also catches values that were only spaces.
        If String.IsNullOrEmpty(Me.ProcessTypeCode) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.ProcessTypeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ProcessTypeDescription) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.ProcessTypeDescription, "Description must be specified."))
        End If
    End Function

    ''' <summary>
    ''' Errors are appended to the caller's list. The duplicate-code query runs even when
    ''' ValidateRecord has already found errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim existingFilterArguments As New FilterArguments
        ' test UniqeIndexes
        With existingFilterArguments
            ' create a where clause
            .ClearFilterParameters()
            .ProcessTypeCode = Me.ProcessTypeCode
            ' Excludes the record itself, so saving a record under its own code is not a
            ' duplicate. A new or cloned record has ID 0, so any other row with the same code
            ' counts.
            .Id("<>") = CInt(Me.ID)
            If RecordCount(existingFilterArguments) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.ProcessTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' Has the record been updated by someone else
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

#End Region

#Region "Concurrency"
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        ' test concur timestamps are equal
        Dim tsFilterArguments As New FilterArguments
        With tsFilterArguments
            ' create a where clause
            .ClearFilterParameters()
            ' OldId is used so the stamp is compared against the row as it was read.
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp()
            Return IsTimeStampCurrent(tsFilterArguments)
        End With
    End Function
#End Region

#Region "Delete"

    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero; a zero held as a Long, Short or String
        ' does not stop here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters,
                "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.ProcessTypeId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Dim webResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, webResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
                    webResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    webResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return webResult
        End Select

        Dim result As IMethodResult
        Try
            result = OpenRecord(value)
            ' A deleted date earlier than the server's current date counts as already deleted.
            ' Success is returned without writing, audit or broadcast, unless EnforceDelete is
            ' set.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success) 'record is already deleted no need to delete again.
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            ' ignoreWarnings is passed as True, so warnings never block this path; only errors
            ' do.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            Dim filterArguments As New FilterArguments
            With filterArguments
                .ClearFilterParameters()
                .Id = value
            End With

            Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArguments)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            Me.RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)

            result = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                If (DirectCast(ex, SqlClient.SqlException)).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Process Type' Record: " & ex.Message, ex)
        End Try

        Return result

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim mResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                With mResult
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        mResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        mResult.Result = IMethodResult.MethodResultStatus.InvalidParameters
                    End If
                End With
                Return mResult
        End Select

        Dim sDescription As String = ClassNameAsWords
        If Len(mResult.ErrorMessage) > 0 Then
            result = mResult
        ElseIf ignoreWarnings Then
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(mResult.WarningMessage) > 0 Then
            result = mResult
        Else
            ' assume ok delete
            mResult.Result = IMethodResult.MethodResultStatus.Success
            result = mResult
        End If
        Return result
    End Function

    Public Overrides Function DeleteRecordsByIds(
                ids() As Object,
                broadCastEvents As Boolean,
                ignoreWarnings As Boolean,
                allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProcessType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so only the constructor's default deleted-date parameter
    ''' limits which rows are deleted.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child records are removed for a process type, so this always reports Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Process Type", ex)
        End Try

    End Function


    Private Function GetDeleteFilterArguments() As ProcessType.FilterArguments
        Dim _filterArgs As New ProcessType.FilterArguments
        With _filterArgs
            If EnforceDelete = True Then

                .ClearFilterParameters()
            End If
            Return _filterArgs
        End With
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' A separate instance does the reopen and save, so this object's own row and state are
        ' left as they were. Failures are thrown as InvalidOperationException rather than
        ' returned.
        Dim newRec As New ProcessType(mSysArgs, mDbTransaction)

        Dim result As IMethodResult = newRec.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' The date handed to ReActivateChildRecords is one minute before the stored deleted
        ' date; for a record deleted at 10:30:00, 10:29:00 is passed. This class's
        ' ReActivateChildRecords does nothing with it.
        Dim originalDate As Date = newRec.DeletedDate.AddMinutes(-1)
        newRec.DeletedDate = Constants.EmptyDateValue
        result = newRec.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDate)

    End Sub

    ''' <summary>
    ''' Reactivate/Deletes child records and Audits the Action
    ''' <para>This overrideable sub is not meant to be called by application code.  It is used ONLY by the framework when
    ''' deleting or Reactivating a parent record. It may be overridden to provide to improve performance when
    ''' Reactivating child records</para>
    ''' </summary>        
    ''' <param name="value">Value of parent ID.</param>
    ''' <param name="originalDeletedDate">OriginalDeletedDate</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
        'nothing needs to be here
    End Sub

#End Region

#Region "List"

    Public Function ProcessTypes() As IQueryable(Of ProcessType)
        Return ProcessTypes(New FilterArguments)
    End Function
    Private Function ProcessTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProcessType)
        Dim results As New List(Of ProcessType)
        Dim selectSql As String = "SELECT  " & FieldNames.ProcessTypeId & ", " & FieldNames.ProcessTypeCode & ", " & FieldNames.ProcessTypeDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[ProcessType]"
        Dim orderBySql As String = String.Empty
        Dim datTable As DataTable
        Dim instance As ProcessType
        ' No ORDER BY is given, so the row order is whatever SQL Server returns.
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            instance = New ProcessType(mSysArgs, mDbTransaction)
            instance.OpenRecordByDataRow(row)
            results.Add(instance)
        Next
        ' AsQueryable wraps the loaded array, so query operators applied by callers run in
        ' memory, not in SQL.
        Return results.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    'Returns a list of filtered records sorted by orderBySql (if provided.)
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select

        ' VB compares Nothing as equal to "", so an unset argument takes the default branch;
        ' any other value throws NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)

        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns a list the *ID and Code* relating to matching filtered records sorted by "Code".
    ''' </summary>
    ''' <param name="filterArgs">Provides SQL select arguments used to filter records.</param>
    ''' <returns>
    ''' A ADO.NET DataTable of Name and Code pairs.
    ''' <para>Name = FieldNames.Id</para>
    ''' <para>Value = "Code"</para>
    ''' </returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String

        ' Only an empty or unset OptionalStringArgument is supported here too.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                selectSql = "SELECT  " & TABLE_NAME & "." & FieldNames.ProcessTypeId & " As [ID], " & TABLE_NAME & "." & FieldNames.ProcessTypeCode & " AS [Code] FROM [dbo].[ProcessType]"
                ' Rows come back with ID and Code columns, sorted by code ascending.
                orderBySql = " ORDER BY " & TABLE_NAME & "." & FieldNames.ProcessTypeCode & " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)


    End Function
    ''' <summary>
    ''' Checks that the code is unique within the supplied DataTable, using field names mapped
    ''' through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNamesToTest() As String = New String() {FieldNames.ProcessTypeCode}
        fieldNamesToTest = GetMappedFieldNames(fieldNamesToTest)
        Return IsRecordUniqueInDataTable(datTable, row, fieldNamesToTest)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Returns a list relating to matching filtered records sorted by orderBySql (if provided.)
    ''' </summary>
    ''' <param name="filterArgs">Provides SQL select arguments used to filter records.</param>
    ''' <param name="orderBySql">A SQL order by statement (without the actual 'ORDER BY' keywords) that represent how the output should be sorted.
    ''' </param>
    ''' <returns>A ADO.NET DataTable</returns>
    ''' <remarks>The order by statement is enforced to the client by never returning ordered data over the wire.
    ''' This is done as you will otherwise encounter weird results on the client side data.
    ''' Any order by statement is referenced against incoming Fields Names (just like Filter Arguments are) thus the end developer
    ''' never needs to know the underlying database column names.</remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter is replaced with a new FilterArguments, so the constructor's
        ' default deleted-date parameter applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        Dim selectSql As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT " & TABLE_NAME & "." & FieldNames.ProcessTypeId & " AS [ID]," & _
" " & TABLE_NAME & "." & FieldNames.ProcessTypeCode & " AS [Code]," & _
" " & TABLE_NAME & "." & FieldNames.ProcessTypeDescription & " AS [Description]," & _
" " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]," & _
" " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] FROM [dbo].[ProcessType] "
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

    End Function

    ''' <summary>
    ''' Locally no fetch name is supported, so any call from a non-web client throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Locally no method name is supported: errmsg names the method and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Locally no fetch name is supported: errMsg names it and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' No FilterArguments is built here, so the constructor's default deleted-date parameter is
    ''' not part of this query, unlike ProcessTypes().
    ''' </summary>
    Public Function ListAsProcessTypes() As List(Of ProcessType)
        Return ListAsProcessTypes(Nothing)
    End Function
    Private Function ListAsProcessTypes(ByVal filterArgs As IFilterArguments) As List(Of ProcessType)
        Dim results As New List(Of ProcessType)
        Dim selectSql As String = "SELECT  " & FieldNames.ProcessTypeId & ", " & FieldNames.ProcessTypeCode & ", " & FieldNames.ProcessTypeDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[ProcessType]"
        Dim orderBySql As String = String.Empty
        Dim datTable As DataTable
        Dim instance As ProcessType
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            instance = New ProcessType(mSysArgs, mDbTransaction)
            instance.OpenRecordByDataRow(row)
            results.Add(instance)
        Next
        Return results
    End Function
    ''' <summary>
    ''' Builds one instance per row of the base FetchListWithProperties result, reusing this
    ''' instance's transaction.
    ''' </summary>
    Public Function ListAsProcessTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of ProcessType)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim results As New List(Of ProcessType)
        For Each row As DataRow In datTable.Rows
            Dim instance As New ProcessType(mSysArgs, mDbTransaction)
            instance.OpenRecordByDataRow(row)
            results.Add(instance)
        Next
        Return results
    End Function
#Region "List By DeletedDate"
    Public Function ProcessTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of ProcessType)
        Dim filterArgs As New FilterArguments
        ' Selects records whose deleted date is on or after value. The constructor's default
        ' deleted-date parameter is not cleared first.
        filterArgs.DeletedDate(">=") = value
        Return ProcessTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProcessTypesByDeletedDate(ByVal value As DateTime) As List(Of ProcessType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsProcessTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region

#End Region

#Region "New"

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
        ' ClassNameAsWords feeds messages such as the one DeleteRecord returns for a missing
        ' id.
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region "GetOpenRecordSelect"

    ''' <summary>
    ''' The column list matches FieldNames.OpenRecordSelect and the columns built in
    ''' mDataTableInit; a change to one needs the same change in the others.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  " & FieldNames.ProcessTypeId & ", " & FieldNames.ProcessTypeCode & ", " & FieldNames.ProcessTypeDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[ProcessType]"
    End Function

#End Region

#Region "DataRow"
    ''' <summary>
    ''' This property is used to create or retrieve  a collection of all the field names and it's current value.
    ''' </summary>
    ''' <value>
    ''' <para>ON GET the method will simply return a dictionary containing the field names and values.</para>
    ''' <para>ON SET the method will check to see if the datarow currently exists and if not will firstly create it.
    ''' It will then create the dictionary of field names and values.
    ''' </para>
    ''' </value>
    ''' <returns>A dictionary containing a string key and value pairs containing the field names and values. </returns>
    ''' <remarks>This dictionary provides the means for passing dynamic property data between the user interface and an associated controller.</remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Setting data on an instance that has no row yet creates one first.
            If mDataRow Is Nothing Then Me.NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID()
            ' A zero id marks the incoming data as new, so the next save inserts. Otherwise
            ' OldId, set just above from the incoming id, is the row the update targets.
            mbIsNew = CInt(mDataRow(FieldNames.ProcessTypeId)) = 0
            ' Recomputed from the incoming deleted date by the same rule as the DeletedDate
            ' setter.
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "DataTable"

    ''' <summary>
    ''' Column defaults keep a new row consistent with the rest of the class: id 0 means new and
    ''' EmptyDateValue means not deleted. CreatedDateTime has no default, and its getter maps
    ''' the resulting DBNull to MinValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim col As System.Data.DataColumn
            col = New System.Data.DataColumn(FieldNames.ProcessTypeId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn(FieldNames.ProcessTypeCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New System.Data.DataColumn(FieldNames.ProcessTypeDescription, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New System.Data.DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(col)

            col = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub
#End Region

#Region "Supporting Classes"

#Region "Filter Arguments"

    Public Shadows Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Filters"

        ''' <summary>Sets or retrieves a Id column filter to %arithOperator% value where %arithOperator% defaults to '='.</summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProcessTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProcessTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>Sets or retrieves a Process Type Code filter to %arithOperator% value where %arithOperator% defaults to '='.</summary>
        Public Property ProcessTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProcessTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProcessTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Sets or retrieves a Process Type Description filter to %arithOperator% value where %arithOperator% defaults to '='.</summary>
        Public Property ProcessTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProcessTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProcessTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Sets or retrieves a Deleted Date filter to %arithOperator% value where %arithOperator% defaults to '='.</summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>DeletedDate Range Filter.</summary>            
        ''' <param name="fromDate">From Date String to filter from</param>            
        ''' <param name="toDate">To Date string to filter to</param>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>Sets or retrieves a Created Date Time filter to %arithOperator% value where %arithOperator% defaults to '='.</summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>CreatedDateTime Range Filter.</summary>            
        ''' <param name="fromDate">From Date String to filter from</param>            
        ''' <param name="toDate">To Date string to filter to</param>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>Sets or retrieves a Concur Time Stamp filter to %arithOperator% value where %arithOperator% defaults to '='.</summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every FilterArguments starts with a default deleted-date parameter from the base
            ' class. Instances used without ClearFilterParameters, as in ProcessTypes(),
            ' ListAsDataTable(), DeleteAllRecords and the ByDeletedDate methods, keep it
            ' alongside any filter added.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

#End Region

    End Class
#End Region

#Region "Field Names"

    ''' <summary>
    ''' Contains constant string Field names as defined within the database.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and ProcessTypeId name the same column; GetPropertysFieldName maps the ID
        ''' property through Id.
        ''' </summary>
        Public Const Id As String = "ProcessTypeId"
        Public Const ProcessTypeId As String = "ProcessTypeId"
        Public Const ProcessTypeCode As String = "ProcessTypeCode"
        Public Const ProcessTypeDescription As String = "ProcessTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  ProcessTypeId, ProcessTypeCode, ProcessTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProcessType]"

        ''' <summary>
        ''' Order matches the columns built in mDataTableInit. InitDataRow and GetFieldNames
        ''' both use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.ProcessTypeId, FieldNames.ProcessTypeCode, FieldNames.ProcessTypeDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

#End Region

End Class
