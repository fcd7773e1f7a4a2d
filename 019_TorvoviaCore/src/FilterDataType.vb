Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text

Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class FilterDataType
    Inherits BaseBusinessClass
#Region "Class Constants"
    Public Const ClassNameToText As String = "Filter Data Type"
    Public Const TABLE_NAME As String = "[Core].[FilterDataType]"
    Public Const DISPLAY_FIELDNAME As String = "FilterDataTypeName"
    Private Const LIST_SQL As String = "SELECT FilterDataTypeId, FilterDataTypeName AS [Filter Data Type Name] FROM [Core].[FilterDataType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FilterDataTypeName"
#End Region

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterDataType.FilterArguments
    End Function

    ''' <summary>
    ''' Only these five properties can appear in filter expressions, and any other member name
    ''' throws NotSupportedException. ID maps to the FilterDataTypeId column; the rest map to
    ''' columns of the same name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "FilterDataTypeId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription

    End Function
    ''' <summary>
    ''' ToString returns this value, so lists show the name alone.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String

        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(FilterDataTypeName)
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
            Return "FilterDataTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "FilterDataTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns tablename in [schema].[tablename] format
    ''' </summary>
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
    Public Overrides Property ID As Object
        Get
            ' DBNull reads as 0, the same value that marks a new record.
            If IsDBNull(mDataRow("FilterDataTypeId")) Then Return 0
            Return mDataRow("FilterDataTypeId")
        End Get
        Set(value As Object)
            ' Nothing and DBNull both clear the key to DBNull rather than 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("FilterDataTypeId") = DBNull.Value
            Else
                mDataRow("FilterDataTypeId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Name Property
    ''' </summary>
    <DisplayName("Name")>
    <StringLength(50)>
    <Required(ErrorMessage:="Name is required")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    Public Property FilterDataTypeName() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Trim also turns Nothing into an empty string, which ValidateRecord then rejects.
            ' " Text " is stored as "Text".
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate Property
    ''' </summary>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Nothing for a Date is Date.MinValue. It is stored as EmptyDateValue so that
            ' value alone means not deleted, and RecordIsDeleted is kept in step on every
            ' assignment.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' CreatedDateTime Property
    ''' </summary>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull comes back as Nothing, which for Date is Date.MinValue, not
            ' EmptyDateValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' ConcurTimeStamp Property
    ''' </summary>
    ''' <remarks>Concurency Time Stamp</remarks>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value() As Byte)
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    ''' <summary>
    ''' Initialise and add a new blank record to the database
    ''' </summary>
    Public Overrides Sub AddNew()
        ' Flag Record as New
        mbIsNew = True
        ' OldId 0 keeps update commands and timestamp checks from pointing at a previously
        ' opened record.
        OldId = 0
        ' Clear Record Deleted Status Flag 
        RecordIsDeleted = False

        ' Construct New Table & Blank DataRow
        mDataRow = CreateDataRow()

        ' Add Non table data
        mDataRow("CreatedDateTime") = Date.Now
        ' Set Default Values
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Converts this record to be an exact clone of the one just opened
    ''' </summary>
    Public Overrides Sub Clone()
        ' Flag Record as New
        mbIsNew = True
        OldId = 0
        ' Set new Id
        mDataRow("FilterDataTypeId") = 0
    End Sub
    ''' <summary>
    ''' Does a record with this ID exist
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Check to see if a Id exists for a give primary key value
    ''' </summary>
    Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
        ' Only DBNull returns early; Nothing goes on to the filter as Id 0.
        If IsDBNull(Value) Then
            Return False
        End If

        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs
            ' Reset Parameters
            .ClearFilterParameters()
            ' Count records where PrimaryKeyField=value
            .Id = Value
        End With
        ' Count Records
        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Initialises an empty dataRow
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a row that carries this table's column defaults.
        Dim MyDataRow As DataRow = New FilterDataType(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, MyDataRow, FilterDataType.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' return the unique Id to an associated code
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Return string array of field walues for the FilterDataType object
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FilterDataType.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Open a record using it's Id
    ''' </summary>
    ''' <param name="value">Unique Id</param>
    ''' <returns>MethodResultStatus.Error if record not found.</returns>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' Check to see if Id is specified
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")

        ' Set filter arguments to include only the Id of this record
        Dim filterArgs As New FilterDataType.FilterArguments
        ' CInt(value) above rejects both 0 and Nothing; a non-numeric string throws
        ' InvalidCastException instead of returning a result.
        With filterArgs
            ' Reset Parameters
            .ClearFilterParameters()
            ' Find record where PrimaryKeyField=Value
            .Id = value
        End With

        ' Open Record 
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens the first record that matches the filter arguments passed
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByFilterDataTypeName(ByVal filterDataTypeName As String) As IMethodResult

        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs
            ' Reset Parameters
            .ClearFilterParameters()
            ' Filter 
            .FilterDataTypeName = filterDataTypeName
        End With
        ' Lookup
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Function RecordExistsForFilterDataTypeName(ByVal filterDataTypeName As String) As Boolean

        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs
            ' Reset Parameters
            .ClearFilterParameters()
            ' Filter 
            .FilterDataTypeName = filterDataTypeName
        End With
        ' Check
        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Save record to database
    ''' </summary>
    ''' <remarks>#N/A</remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Called by SaveRecord() Function
    ''' </summary>
    ''' <returns>MethodResult with NoError if no error occurred</returns>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim vrResults As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is cleared after a successful
        ' insert, while the audit and Broadcast must still report AddNew.
        If mbIsNew Then action = IObjectEvents.zalbeRexAction.AddNew Else action = IObjectEvents.zalbeRexAction.Update

        ' AJAX and SQLCLR clients hand the whole save to DalvaVanProvider. The local
        ' validation, duplicate check, HasChanges test and audit below do not run on that
        ' path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AJAX, ISystemArguments.ClientTypeIndex.SQLCLR
                Dim oResults As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oResults.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    oResults.Result = IMethodResult.MethodResultStatus.NoError
                Else
                    oResults.Result = IMethodResult.MethodResultStatus.WebServiceError
                End If

                Return oResults
        End Select

        ' Set Flag to Reopen Record upon errors detected
        ReOpenRequired = False

        ' Validate Record
        Dim errList As List(Of IValidateRecordResult) = ValidateRecord()
        ' Check Record for duplicates 
        ValidateRecordUsingDatabase(errList)

        ' Any entry from either validation stops the save before the database is written.
        If errList.Count > 0 Then
            ' Validation errors found, report errors/warning and exit
            Return New MethodResult(errList)
        End If

        ' Nothing changed on this record 
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.NoError)

        Try

            ' Create SqlCommand
            Dim MyDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Save Record to Database
            If (ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand) = 0) Then
                ' Database record has changed since it was last open.
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
            End If

            ' Assign Id using RETURN_ID from the newly created record
            If mbIsNew Then
                ' This must run before OldId is taken from ID below; otherwise the next update
                ' would use WhereId 0.
                mDataRow("FilterDataTypeId") = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
            End If

            ' Update ConcurTimeStamp field if available
            If "ConcurTimeStamp".Length > 0 Then
                ' Without the refreshed timestamp, the next save of this same object would
                ' fail the concurrency check against its own previous write.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")
            End If

            ' Save Audit information
            SaveRecordAudit(action)

            ' This runs after the audit and before Broadcast, and marks the current values as
            ' the row's originals.
            mDataRow.AcceptChanges()

            ' Report Insert/Update to other applications
            If broadCastEvents Then
                Broadcast(action, ID)
            End If

            ' From here on, updates use this Id as @WhereId. A failed insert never reaches
            ' this line, so OldId stays 0.
            OldId = ID
            mbIsNew = False

            vrResults.Result = IMethodResult.MethodResultStatus.NoError

        Catch ex As System.Exception
            ' An exception raised after the new Id was copied into the row, for example by
            ' SaveRecordAudit, leaves that Id in place while mbIsNew stays True.
            vrResults = New MethodResult("Error Saving Filter Data Type", ex)
        End Try

        Return vrResults

    End Function

    ''' <summary>
    ''' Updates CollectionList values 
    ''' </summary>
    ''' <param name="datObject">A unique parentId to link/unlink children with</param>
    ''' <param name="parentObjectTypeName">Friendly Name of the parentObjectType Name eg  "Order", "ToDo" </param>
    ''' <param name="parentId">A parentObjectType id eg OrderId, ToDoId</param>
    ''' <param name="checkedValues">An array of ID's that are checked as children to the parents</param>
    ''' <param name="unCheckedValues">An array of ID's that are unchecked as children to the parents</param>
    ''' <param name="optionalArgument">An optional argument specific to the class that is being saved</param>
    ''' <remarks>ReDefine this function for child classes</remarks>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' This always throws; this type keeps no checked-list children.
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand = Nothing
        Dim sSQL As New Text.StringBuilder
        ' The statement is chosen from mbIsNew but the parameter directions come from
        ' bIsInsert. SaveRecord passes mbIsNew, so both agree; another caller must keep them
        ' equal.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(MyDb)
        Else
            cmd = CreateUpdateDbCommand(MyDb)

        End If
        ' Save Record
        SaveRecordDbCommandCreateAddParameters(MyDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Create SQL Command to INSERT record into the database
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand
        Dim sSQL As New Text.StringBuilder
        sSQL.Append("INSERT INTO [Core].[FilterDataType](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", DeletedDate")
        sSQL.Append(") VALUES(")
        ' This placeholder must stay equal to DISPLAY_FIELDNAME, because
        ' SaveRecordDbCommandCreateAddParameters adds the value under that constant.
        sSQL.Append(" @FilterDataTypeName")
        sSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() gives the identity created by this INSERT in this scope, so the new
        ' Id and its server-generated ConcurTimeStamp come back in the same round trip. Only
        ' the name and DeletedDate are written; CreatedDateTime is left to the database.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[FilterDataType] WHERE FilterDataTypeId= SCOPE_IDENTITY()")
        Dim cmd As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
        sSQL = Nothing
        Return cmd
    End Function

    ''' <summary>
    ''' Create SQL Command to UPDATE record in the database
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim sSQL As New Text.StringBuilder
        sSQL.Append("UPDATE [Core].[FilterDataType] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        ' The WHERE matches on OldId and on the ConcurTimeStamp read when the record was
        ' opened, so a row changed by another user in between matches nothing. ExecuteNonQuery
        ' then returns 0, which SaveRecord reports as a concurrency failure.
        sSQL.Append(" WHERE FilterDataTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT refills @ConcurTimeStamp with the value the UPDATE just produced
        ' and copies @WhereId into @ReturnId, so inserts and updates expose the same output
        ' parameters.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[FilterDataType] WHERE FilterDataTypeId=@WhereId")
        Dim cmd As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
        ' OldId, not ID, is the key matched, so changing ID on an opened record does not
        ' redirect the update.
        MyDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        sSQL = Nothing
        Return cmd
    End Function

    ''' <summary>
    ''' Add parameters to the SQL command 
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, FilterDataTypeName)
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        Dim oParameter As System.Data.SqlClient.SqlParameter
        ' The cast needs a SQL Server command; any other provider throws InvalidCastException
        ' here. On insert the value is output only; on update it is sent for the WHERE match
        ' and read back afterwards.
        oParameter = CType(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            oParameter.Direction = ParameterDirection.Output
        Else
            oParameter.Direction = ParameterDirection.InputOutput
            oParameter.Value = ConcurTimeStamp
        End If
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#Region "Validation"
    ''' <summary>
    ''' Validate Record against un-populated and mandantory fields.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Result
        Dim vrResults As New List(Of IValidateRecordResult)

        ' Name
        If String.IsNullOrEmpty(FilterDataTypeName) Then
            vrResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If

        Return vrResults

    End Function

    ''' <summary>
    ''' Validate Record against the database
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs

            ' Reset Parameters
            .ClearFilterParameters()
            ' Check for records where Name = FilterDataTypeName
            .FilterDataTypeName = FilterDataTypeName
            ' AND where PrimaryKeyField <> ID 
            .Id("<>") = Me.ID
        End With

        ' Check for existing records
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Concurrency Check
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Confirm that the ConcurTimeStamp on the database is the same as the current record
    ''' </summary>
    ''' <returns>True if Timestamp is current or no timestamp available</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Check for ConcurTimeStamp field on the table
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs
            ' Reset Parameters
            .ClearFilterParameters()
            ' Count records where PrimaryKeyField=Value
            .Id = OldId
            ' and where ConcurTimeStamp = Value
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function
#End Region

#Region "DELETE Methods"
    ''' <summary>
    ''' Delete record corresponding to the unique Id
    ''' </summary>
    ''' <param name="value">Unique Id</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>Call to Delete Children Records</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Const action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete
        ' Equals compares type as well as value, so only a boxed Integer 0 is rejected here. A
        ' zero of another type passes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " & record where FilterDataTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            ' On this path the open, DeleteRecordOK, DeleteChildren and audit steps below are
            ' not run locally.
            Case ISystemArguments.ClientTypeIndex.AJAX, ISystemArguments.ClientTypeIndex.SQLCLR
                Dim oResults As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oResults.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, value)
                    End If
                    oResults.Result = IMethodResult.MethodResultStatus.NoError
                Else
                    oResults.Result = IMethodResult.MethodResultStatus.WebServiceError
                End If
                Return oResults
        End Select

        Try
            ' Open Record and Ensure has not already been deleted
            Dim results As IMethodResult = OpenRecord(value)
            ' A DeletedDate earlier than the server's date counts as already deleted. The call
            ' then returns NoError without deleting again, unless EnforceDelete is set. This
            ' date test runs only after OpenRecord succeeded.
            If results.Result = IMethodResult.MethodResultStatus.NoError AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                results = New MethodResult(IMethodResult.MethodResultStatus.NoError)
                Return results
            End If
            If results.Result <> IMethodResult.MethodResultStatus.NoError Then Return results

            ' Perform checks that confirm whether this record can be deleted
            results = DeleteRecordOK(value, True)
            If results.Result <> IMethodResult.MethodResultStatus.NoError Then Return results

            ' Call DeleteChildren()
            results = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If results.Result <> IMethodResult.MethodResultStatus.NoError Then Return results

            ' Perform Record Soft Delete
            Dim filterArgs As New FilterDataType.FilterArguments
            With filterArgs
                ' Reset Parameters
                .ClearFilterParameters()
                ' Delete record where .Id=Value
                .Id = value
            End With
            Using myDbDeleteCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ' The affected row count is not checked; the delete counts as done once the
                ' command runs without an exception.
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbDeleteCommand)
            End Using

            ' Update Property Flags (not stored in the database)
            RecordIsDeleted = True
            DeleteRecordAudit()


            ' Report Delete to other applications
            If broadCastEvents Then
                Broadcast(action, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.NoError)

        Catch ex As System.Exception
            ' Only a SqlException with this Number gets its message rewritten by
            ' CreateForeignKeyConstraintErrorMessage. Every other exception is returned with
            ' its own message.
            If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Filter Data Type' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Check database and ensure that no foreign key constraint will be violated when deleting
    ''' </summary>
    ''' <param name="value">Unique Id to be check for deleting</param>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Error, so a warning returned by the checks below keeps the
        ' Error status.
        Dim oResults As New MethodResult(IMethodResult.MethodResultStatus.Error)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AJAX, ISystemArguments.ClientTypeIndex.SQLCLR
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oResults.ErrorMessage, oResults.WarningMessage, ignoreWarnings) Then
                    oResults.Result = IMethodResult.MethodResultStatus.NoError
                Else
                    oResults.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return oResults
        End Select
        Dim sClass As String = ClassNameAsWords

        If Len(oResults.ErrorMessage) > 0 Then
            Return oResults
        End If
        ' ignoreWarnings only skips the warning test; an error message has already returned
        ' above.
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoError)
        Else
            If Len(oResults.WarningMessage) > 0 Then
                Return oResults
            End If
        End If
        oResults.Result = IMethodResult.MethodResultStatus.NoError
        Return oResults
    End Function

    ''' <summary>
    ''' Save Delete against the FilterDataType corresponding to each of the unique Id's passed.
    ''' </summary>
    ''' <param name="ids">Array of unique Id's</param>
    ''' <returns>MethodResultStatus.NoError if ALL or NO records have been deleted, Othewise MethodResultStatus.Warning</returns>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New FilterDataType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete ALL FilterDataType records.
    ''' </summary>
    ''' <returns>NoError if ALL or NO records have been deleted, Othewise Warning</returns>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments still carries its default DeletedDate parameter, so the rows
        ' deleted are those this filter selects.
        Dim filterArgs As New FilterDataType.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete all Child Records linked to this Filter Data Type
    ''' </summary>
    ''' <param name="value">Unique Id</param>
    ''' <returns>MethodResult</returns>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.NoError)
        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Filter Data Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterDataType.FilterArguments

        Dim filterArgs As New FilterDataType.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs

    End Function

    ''' <summary>
    ''' Undelete Filter Data Type record including child records which may/may not have been deleted
    ''' at the same time as this object was deleted.
    ''' </summary>
    ''' <param name="value">Unique Id to be reactivated</param>
    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then Return ' Abort

        ' Open record, set RecordDeleted to false, save record
        Dim myActivateDataObject As New FilterDataType(mSysArgs, mDbTransaction)
        Dim Result As IMethodResult = myActivateDataObject.OpenRecord(value)
        If Result.Result <> IMethodResult.MethodResultStatus.NoError Then
            ' Failures are thrown as ApplicationException rather than returned as a
            ' MethodResult.
            Throw New ApplicationException(Result.ErrorMessage)
        End If

        ' Reset DeletedDate to be just less than when first deleted to ensure that
        ' child records deleted at a later date/time are not re-activated
        Dim originalDeletedDate As Date = myActivateDataObject.DeletedDate.AddMinutes(-1)

        ' Save Record with DeletedDate set to the Empty Date Value
        myActivateDataObject.DeletedDate = Constants.EmptyDateValue ' RecordIsDeleted set after update
        ' This goes through the full SaveRecord path, so the duplicate-name check applies.
        ' Reactivation throws if ValidateRecordUsingDatabase counts another record with the
        ' same name.
        Result = myActivateDataObject.SaveRecord()
        If Result.Result <> IMethodResult.MethodResultStatus.NoError Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If

        ' Update all child records which were deleted at the same time as this record
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Undelete ALL child record (only of this record)
    ''' </summary>
    ''' <param name="value">Uniqueid to be reactivated</param>
    ''' <param name="originalDeletedDate">Record Deleted Date to compare if child records should be re-activated with this record</param>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' No Child Records to Reactivate

    End Sub
#End Region

#Region "LIST Methods"

    ''' <summary>
    ''' Return a list of FilterDataTypes
    ''' </summary>
    ''' <returns>IQueryable collection of FilterDataType objects</returns>
    Public Function FilterDataTypes() As IQueryable(Of FilterDataType)
        Return FilterDataTypes(New FilterDataType.FilterArguments)
    End Function

    ''' <summary>
    ''' Return a IQueryable collection of FilterDataType objects
    ''' </summary>
    Private Function FilterDataTypes(filterArgs As IFilterArguments) As IQueryable(Of FilterDataType)

        Dim myList As New List(Of FilterDataType)

        ' SQL, WHERE, ORDER BY, and PARAMETERS
        Dim sSQL As String
        Dim sWHERE As String = ""
        Dim myDataTable As DataTable
        Dim myDataRow As DataRow
        Dim dataObject As FilterDataType

        sSQL = "SELECT  FilterDataTypeId, FilterDataTypeName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[FilterDataType]"

        Using MyDBCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWHERE)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, MyDBCommand)
        End Using

        For Each myDataRow In myDataTable.Rows
            ' Each row becomes its own object that shares this instance's system arguments and
            ' transaction.
            dataObject = New FilterDataType(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(myDataRow)
            myList.Add(dataObject)
        Next

        ' The rows are already loaded, so LINQ operators applied to this IQueryable run in
        ' memory, not as SQL.
        Return myList.ToArray().AsQueryable

    End Function

    ''' <summary>
    ''' Return List of Records as a Data Table using default filterArguments
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterDataType.FilterArguments)
    End Function

    ''' <summary>
    ''' Return List of Records as a Data Table using custom filterArguments
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            ' The remote provider receives the filter before the OptionalStringArgument check
            ' below, so that check applies only locally.
            Case ISystemArguments.ClientTypeIndex.AJAX, ISystemArguments.ClientTypeIndex.SQLCLR
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sSQL As String
        Dim sORDERBY As String
        Dim sGROUPBY As String
        Dim sWHERE As String

        Dim bypass As String = filterArgs.OptionalStringArgument

        ' Nothing compares equal to "" in a VB Select Case, so an unset argument takes this
        ' branch; any other value throws.
        Select Case bypass

            Case ""

                sSQL = LIST_SQL
                sORDERBY = LIST_SQL_ORDER_BY
                sGROUPBY = ""

            Case Else

                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        sWHERE = CreateWhereFromArrayList(filterArgs)

        Dim dataTable As DataTable

        Using MyDBCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWHERE, sORDERBY, sGROUPBY)
            'Execute SQL Statement and return results to a DataTable 
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, MyDBCommand)
        End Using

        Return dataTable

    End Function

    ''' <summary>
    ''' Return ID and NAME as a datatable suitable for a combo control using default filterArguments
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterDataType.FilterArguments)
    End Function

    ''' <summary>
    ''' Return List of ID and NAME as a datatable suitable for a combo control using custom filterArguments
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Const groupBySql As String = ""
        Dim orderBySql As String
        Dim whereSql As String
        Dim select_list As String = ""

        Select Case filterArgs.OptionalStringArgument
            Case ""
                whereSql = ""
                orderBySql = ""
                select_list = "SELECT  [Core].[FilterDataType].FilterDataTypeId As [ID], [Core].[FilterDataType].FilterDataTypeName AS [Name] FROM [Core].[FilterDataType]"
                orderBySql = " ORDER BY .[Core].[FilterDataType].FilterDataTypeName ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' whereSql carries the WHERE clause and orderBySql carries the ORDER BY; they are passed to the
        ' base overload in that order.
        whereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, select_list, whereSql, orderBySql, groupBySql)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim match_fields() As String = {DISPLAY_FIELDNAME}
        match_fields = GetMappedFieldNames(match_fields)
        Return IsRecordUniqueInDataTable(datTable, row, match_fields)
    End Function

    ''' <summary>
    ''' Return List of All Visible FilterDataTypes Records as a DataTable object against
    ''' the custom filterArguments
    ''' </summary>
    ''' <returns>collection of FilterDataType objects</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = ""

        Return FetchList(filterArgs, orderBySQL)

    End Function

    ''' <summary>
    ''' Return List of All Visible FilterDataTypes Records as a DataTable object against
    ''' the custom filterArguments
    ''' </summary>
    ''' <returns>collection of FilterDataType objects</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySQL As String) As Object
        Dim sSQL As String
        Dim sGroupBy As String
        Dim sWHERE As String

        ' A null filter is replaced by a new FilterArguments, which carries the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterDataType.FilterArguments
        Dim name As String = filterArgs.OptionalStringArgument
        Select Case name
            Case ""
                sSQL = "SELECT [Core].[FilterDataType].FilterDataTypeId AS [ID], [Core].[FilterDataType].FilterDataTypeName AS [Name], [Core].[FilterDataType].DeletedDate AS [Deleted Date], [Core].[FilterDataType].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[FilterDataType] "
                sGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWHERE = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSQL, sWHERE, orderBySQL, sGroupBy)

    End Function
    ''' <summary>
    ''' Return List of All Visible FilterDataTypes Records as a Dataset object against
    ''' the custom filterArguments
    ''' </summary>
    ''' <returns>collection of FilterDataType objects</returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AJAX, ISystemArguments.ClientTypeIndex.SQLCLR
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' No fetch names are handled locally, so every local call throws.
        Select Case fetchName

            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

        End Select

    End Function

    ''' <summary>
    ''' Perform generic methodName request related to this object using web service communications
    ''' </summary>
    ''' <param name="methodName">Name of the procedure/process to be run</param>
    ''' <param name="szData">Data Passed as one string. Delimiter to be set by the calling method/parent and interpreted by the client</param>
    ''' <param name="errmsg">Returns Error Message raised by web Service</param>
    ''' <returns>True if no error has been raised</returns>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AJAX, ISystemArguments.ClientTypeIndex.SQLCLR
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' Locally, every method name fails: errmsg is set and False is returned.
        Select Case methodName

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Perform generic request related to this object using web service communications
    ''' </summary>
    ''' <param name="fetchName">Name of the procedure/process to be fetched/run</param>
    ''' <param name="dsData">Data Passed as a DataSet. </param>
    ''' <param name="errmsg">Returns Error Message raised by web Service</param>
    ''' <returns>True if no error has been raised</returns>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AJAX, ISystemArguments.ClientTypeIndex.SQLCLR
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
        End Select

        Select Case fetchName

            Case Else
                errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Return a list of FilterDataTypes
    ''' </summary>
    ''' <returns>collection of FilterDataType objects</returns>
    Public Function ListAsFilterDataTypes() As List(Of FilterDataType)
        Return ListAsFilterDataTypes(Nothing)
    End Function

    ''' <summary>
    ''' Return a list of FilterDataTypes
    ''' </summary>
    ''' <returns>collection of FilterDataType objects</returns>
    Private Function ListAsFilterDataTypes(filterArgs As IFilterArguments) As List(Of FilterDataType)

        Dim myList As New List(Of FilterDataType)

        ' SQL, WHERE, ORDER BY, and PARAMETERS
        Dim sSQL As String
        Dim sWHERE As String = ""
        Dim myDataTable As DataTable
        Dim myDataRow As DataRow
        Dim dataObject As FilterDataType

        sSQL = "SELECT  FilterDataTypeId, FilterDataTypeName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[FilterDataType]"

        Using MyDBCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWHERE)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, MyDBCommand)
        End Using

        For Each myDataRow In myDataTable.Rows
            dataObject = New FilterDataType(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(myDataRow)
            myList.Add(dataObject)
        Next

        Return myList

    End Function

    Public Function FilterDataTypesByDeletedDate(ByVal Value As Date) As IQueryable(Of FilterDataType)
        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs
            ' No ClearFilterParameters call comes first, so the constructor's default
            ' DeletedDate parameter stays in the filter alongside the ">=" condition. The
            ' other ByDeletedDate methods below build their filter the same way.
            .DeletedDate(">=") = Value
        End With
        Return FilterDataTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsFilterDataTypesByDeletedDate(ByVal value As Date) As List(Of FilterDataType)
        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsFilterDataTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterDataType.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "New() Function"

    ''' <summary>
    ''' Initialise page level variables
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' NewCommon sets ClassNameAsWords and UsesDeletedDate; the parameterless and
    ''' transaction-only constructors skip it.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New()
        NewCommon(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' NewCommon is not called, so this constructor does not set ClassNameAsWords or
    ''' UsesDeletedDate.
    ''' </summary>
    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New()
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' CommonNew() Function is called by both New() Functions
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True
    End Sub

#End Region
    ''' <summary>
    ''' Return a SQL SELECT statement suitable for opening a record
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  FilterDataTypeId, FilterDataTypeName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[FilterDataType]"

    End Function

    ''' <summary>
    ''' Property Bag
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then
                NewData()
            End If

            Data.RecordDataToDataRow(Value, mDataRow)
            ' OldId must follow the loaded Id so that a later update targets this row.
            OldId = ID
            ' CInt needs a numeric FilterDataTypeId in the bag; DBNull throws here, although
            ' the ID getter maps it to 0. An Id of 0 means the record has never been inserted.
            mbIsNew = (CInt(mDataRow("FilterDataTypeId")) = 0)
            ' RecordIsDeleted is derived from DeletedDate rather than taken from the bag.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Define Data Object structure
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' FilterDataType structure is defined within this function
        mDataTable = New DataTable

        With mDataTable

            ' Columns
            Dim oDataColumn As System.Data.DataColumn

            ' Define Columns
            oDataColumn = New DataColumn("FilterDataTypeId", GetType(System.Int32))
            ' The default 0 makes a fresh row read as new through ID and RecordData.
            oDataColumn.DefaultValue = 0
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            oDataColumn.DefaultValue = ""
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            ' This matches what AddNew and the DeletedDate setter write for a record that is
            ' not deleted.
            oDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oDataColumn)
            ' There is no default, so CreatedDateTime stays DBNull until AddNew or a load sets
            ' it; the getter maps that to Nothing.
            oDataColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(oDataColumn)
            oDataColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            oDataColumn.DefaultValue = Nothing
            .Columns.Add(oDataColumn)
        End With
    End Sub

    ''' <summary>
    ''' Encapulates the sort order and filter criteria for all columns in the list which can be sent as a function parameter 
    ''' rather than an array of parameters.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Id Property
        ''' </summary>
        ''' <param name="arithOperator"></param>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' This returns 0 when no Id filter is set.
                Return GetFilterValue(Of Integer)(FilterDataType.TABLE_NAME, "FilterDataTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FilterDataType.TABLE_NAME, "FilterDataTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Name Property
        ''' </summary>
        ''' <param name="arithOperator"></param>
        Public Property FilterDataTypeName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(FilterDataType.TABLE_NAME, FilterDataType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(FilterDataType.TABLE_NAME, FilterDataType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeletedDate Property
        ''' </summary>
        ''' <param name="arithOperator"></param>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' This returns Nothing, that is Date.MinValue, when no DeletedDate filter is
                ' set.
                Return GetFilterValue(Of Date)(FilterDataType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(FilterDataType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(FilterDataType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' CreatedDateTime Property
        ''' </summary>
        ''' <param name="arithOperator"></param>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(FilterDataType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(FilterDataType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(FilterDataType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' ConcurTimeStamp Property
        ''' </summary>
        ''' <param name="arithOperator"></param>
        ''' <remarks>Concurency Time Stamp</remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(FilterDataType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(FilterDataType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new FilterArguments carries this default DeletedDate parameter before any
            ' other filter is set.
            Me.AddDefaultDeletedDateParameter(FilterDataType.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Encapulates the names of the fields
    ''' </summary>
    Public Class FieldNames

        Public Shared Function ToArray() As String()
            ' The order and names must match the columns defined in mDataTableInit and the
            ' SELECT lists. A new array is returned on each call.
            Return New String() {"FilterDataTypeId", FilterDataType.DISPLAY_FIELDNAME, "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
        End Function

    End Class

End Class
