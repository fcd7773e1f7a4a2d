Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one PayrollExportFormat row, held in mDataRow. Legacy clients run the
''' SQL in this class, while generic form and browser clients hand each operation to
''' mSysArgs.DalvaVanProvider.
''' </summary>
<DataContract>
Public Class PayrollExportFormat
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PayrollExportFormatDescription"      ' if one use a more generic name such as "Description" then this might be ambiguous if more than one table is used within the where clause; hence make explict
    Public Const ClassNameToText As String = "Payroll Export Format"
    Public Const TABLE_NAME As String = "[dbo].[PayrollExportFormat]"

    Public SkipDbUniquesness As Boolean       ' This can be altered to skip the check for duplicate name eg when the validation is done at the UI level

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Only the Id keeps its column name. The code and description come back under aliases with
    ''' spaces, so consumers of this list must use those names.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PayrollExportFormatId, PayrollExportFormatCode As [Payroll Export Format Code], PayrollExportFormatDescription As [Payroll Export Format Description] FROM [dbo].[PayrollExportFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PayrollExportFormatDescription"

    ' Required for Polymorphism in BaseBusinessClass
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Only the six properties listed can be used in filter expressions. Any other property
    ''' name throws NotSupportedException. DISPLAY_FIELDNAME matches here because it equals the
    ''' description property's name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = FieldNames.PayrollExportFormatId
            Case "PayrollExportFormatCode"
                fieldName = FieldNames.PayrollExportFormatCode
            Case DISPLAY_FIELDNAME
                fieldName = FieldNames.PayrollExportFormatDescription
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName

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
        ' This should define the uniqueness and is used for displaying information about the object on any delete warning and success 
        ' messages.
        Get
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PayrollExportFormatCode)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.PayrollExportFormatCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PayrollExportFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PayrollExportFormatId
        End Get
    End Property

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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    Public Overrides Property ID As Object
        Get
            ' A missing id reads as 0, which OpenRecord rejects and RecordData treats as new.
            If IsDBNull(mDataRow(FieldNames.PayrollExportFormatId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PayrollExportFormatId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter then returns as
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PayrollExportFormatId) = DBNull.Value
            Else
                mDataRow(FieldNames.PayrollExportFormatId) = value
            End If
        End Set
    End Property

    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "PayrollExportFormatCode")>
    <StringLength(20)> <Required(ErrorMessage:="Code is required")>
    Public Property PayrollExportFormatCode As String
        Get
            ' CStr throws on DBNull. The column default of "" keeps a new row readable.
            Return CStr(mDataRow(FieldNames.PayrollExportFormatCode))
        End Get
        Set(ByVal Value As String)
            ' Trim of Nothing gives "", so a missing value is stored as an empty string and
            ' ValidateRecord reports it as required.
            mDataRow(FieldNames.PayrollExportFormatCode) = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PayrollExportFormatDescription)>
    <StringLength(50)> <Required(ErrorMessage:="Description is required")>
    Public Property PayrollExportFormatDescription As String
        Get
            Return CStr(mDataRow(FieldNames.PayrollExportFormatDescription))
        End Get
        Set(ByVal Value As String)
            ' Trim of Nothing gives "", so a missing value is stored as an empty string and
            ' ValidateRecord reports it as required.
            mDataRow(FieldNames.PayrollExportFormatDescription) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            ' CDate throws on DBNull. AddNew and the column default put EmptyDateValue in
            ' place.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As DateTime)
            ' Date.MinValue and EmptyDateValue are treated as the same not-deleted state, and
            ' RecordIsDeleted is kept in step with the stored value.
            If Value = Date.MinValue Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' CreatedDateTime has no column default, so a row that never had it set reads as
            ' Date.MinValue instead of throwing.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property


    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False                              ' reset deleted flag
        ' CreateDataRow supplies the column defaults. The two values set after it override
        ' them for this record.
        mDataRow = CreateDataRow()                           ' will set default values 
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue        ' Null form
    End Sub

    ''' <summary>
    ''' Every other field is kept, including ConcurTimeStamp and CreatedDateTime. With Id 0 and
    ''' mbIsNew set, the next save inserts a new row. The copied Code fails the duplicate-code
    ''' check in ValidateRecordUsingDatabase unless it is changed first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PayrollExportFormatId) = 0
    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' Used for LookAndFeel to test whether to insert 
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' Used for LookAndFeel to test whether to insert 
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' CInt throws for a value that is not numeric. Only DBNull is answered False
                ' without a query.
                .[Id]("=") = CInt(value)
            End With
            Return Me.RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Creates a transient Payroll Export Format object, uses it to derive a list of fields when creating the datarow
        Dim datRow As DataRow
        ' The temporary object is built only for its data table, whose columns come from
        ' mDataTableInit.
        Dim tempObj As New PayrollExportFormat(mSysArgs, mDbTransaction)
        datRow = tempObj.mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, datRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' If a value is specified this id converts it to a matching Id on the table
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CType of Nothing to Integer gives 0, so Nothing also gets this Failed result. A
        ' value that cannot convert throws InvalidCastException.
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .[Id]("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByPayrollExportFormatCode(ByVal payrollExportFormatCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PayrollExportFormatCode("=") = payrollExportFormatCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForPayrollExportFormatCode(ByVal payrollExportFormatCode As String) As Boolean
        ' Used for LookAndFeel to test whether to insert 
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PayrollExportFormatCode("=") = payrollExportFormatCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        '==========================================================================================================
        ' ALGORITHM ESSENTIALS: 
        '==========================================================================================================
        ' The save algorithms uses a DataRow called mDatRow held in the user's session. Almost all field references
        '      use this data row.
        ' If there are any errors discovered they should be added to the errs string. 
        ' In this way validation errors as well as any system errors are sent back correctly.

        ' Note the process for a successful insert is:
        '   1. ValidateRecord()
        '   2. ValidateRecordUsingDatabase(errs)     ' see below 
        '   3. DB Validation inside the INSERT SQL
        '   4. Update dRow fields from DB
        '   5. AcceptChanges
        ' ==========================================================================================================

        Dim mr As IMethodResult = New MethodResult      ' used for local error handling
        Dim iReturnVal As Integer
        Dim eventAction As IObjectEvents.zalbeRexAction
        Dim errs As List(Of IValidateRecordResult)
        Dim myDbCommand As DbCommand

        ' The action is fixed before saving because mbIsNew is cleared at the end of a
        ' successful save.
        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.Insert
        Else
            eventAction = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.GenericClientForm, ISystemArguments.ClientTypeIndex.GenericClientWebBrowser
                ' When using the new GenericForm/GenericBrowser, it uses a different calling Interfaces to legacy
                Dim providerResult As New MethodResult
                ' This branch runs none of ValidateRecord, the duplicate-code check, the
                ' timestamp check or the audit below. The provider's own result decides
                ' success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eventAction, Me.ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.UnexpectedError - IMethodResult.MethodResultStatus.UnexpectedError + IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.UnexpectedError
                End If

                Return providerResult
            Case Else

                ' STEP 0. Initialise error string & test mandatory fields are not missed out
                ReOpenRequired = False
                errs = ValidateRecord()

                ' STEP 1. Performs all validation (both internal and database driven) and return errs if an issue found
                '      Calls ValidateRecordUsingDatabase as the last testing being done inside the INSERT/UPDATE SQL (to save one call to the database)
                ValidateRecordUsingDatabase(errs)
                ' The field checks and the database checks are both collected before
                ' returning, so the caller gets every error in one list. This runs even when
                ' nothing has changed.
                If errs.Count > 0 Then Return New MethodResult(errs)

                ' STEP 2. Save the current datarow (including any changes to the id for the Insert/Update SQL scripts
                If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                ' Anything thrown while building or running the command comes back as a
                ' MethodResult rather than propagating, and leaves mbIsNew, OldId and the row
                ' state as they were.
                Try

                    '======================================================================================================================================
                    ' Call Sql generator for the either the INSERT or UPDATE SQL code
                    '======================================================================================================================================
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    '======================================================================================================================================
                    ' The INSERT or UPDATE is performed then the database is checked for the action being successful.
                    '======================================================================================================================================
                    iReturnVal = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    '======================================================================================================================================
                    ' This test is to ensure the record has not been updated by another user between the time it
                    '       was first displayed & the time it's being saved (this is called concurrency control)
                    ' Better error validation should catch these earlier (at validation stage), but the ConcurTimeStamp
                    '       extra insurance
                    '======================================================================================================================================

                    If iReturnVal = 0 Then
                        ' The IF statement caters for the Concurrency Timestamp being re-triggered (update action has not been performed by the
                        '       ConcurrencyTimestamp being different)
                        ' Setting ReOpenRequired to TRUE will reopen the record & overwrite in case the second update was not needed
                        ReOpenRequired = True                       ' Trying a resubmit will produce a "this is a duplicate error, so tell them to open"
                        Return New MethodResult(IMethodResult.MethodResultStatus.TimestampFailure)
                    End If

                    If (mbIsNew) Then
                        ' ReturnId holds SCOPE_IDENTITY only for an insert. On update it just
                        ' echoes OldId, so it is read on insert only.
                        mDataRow(FieldNames.PayrollExportFormatId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so this always runs.
                    ' Storing the new stamp keeps the next save's WHERE test and
                    ' IsTimeStampCurrent matching the database.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")   ' UPDATES Datarow after SaveRecord 
                    End If

                    SaveRecordAudit(eventAction)                    ' Do it before accepting changes on datarow, so original values can still be accessed
                    mDataRow.AcceptChanges()                        ' resets the rowstate so that it is not longer new, modified or deleted

                    ' Broadcast happens only after a successful write and after AcceptChanges.
                    If broadCastEvents Then
                        Broadcast(eventAction, ID)
                    End If

                    ' OldId must follow the saved ID here, or the next update would bind
                    ' @WhereId and the timestamp check to the previous key. For an insert it
                    ' moves from 0 to the new identity.
                    OldId = ID                                      ' Resets Oldid in case the primary key has been changed
                    mbIsNew = False                                 ' Resets IsNew as it could have been a clone of a new record where status is set to true

                    mr.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    mr = New MethodResult("Error Saving Payroll Export Format", ex)
                End Try

                Return mr

        End Select

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.GenericClientForm, ISystemArguments.ClientTypeIndex.GenericClientWebBrowser
                ' When using the new GenericForm/GenericBrowser, it uses a different calling Interfaces to legacy
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.UnexpectedError
                End If

                Return providerResult
            Case Else

                Dim parentIdInteger As Integer = CInt(parentId)
                Dim result As IMethodResult

                ' Add in new records for checked list items (those which do not already exist in the database)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim selectedid = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        ' Need to add
                        If RecordExists(filterArgs) = False Then
                            AddNew()
                            result = SaveRecord(False)
                            If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return result
                        End If
                    Next

                    ' Delete any records that have been unchecked (removed)
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim selectedid = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = selectedid
                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return result
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        ' Creates an INSERT or UPDATE SQL Statement based on whether the record is new or being updated

        Dim myDbCommand As DbCommand

        ' The statement is chosen from mbIsNew, while the parameters follow bIsInsert.
        ' SaveRecord passes mbIsNew, so the two agree only while callers keep passing it.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        ' Creates the INSERT Sql Statement for the table's fields.
        Dim sb As New Text.StringBuilder

        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        ' CreatedDateTime and ConcurTimeStamp are left out of the column list, so the
        ' CreatedDateTime set in AddNew is not written by this statement.
        sb.Append(FieldNames.PayrollExportFormatCode)
        sb.Append(", " & FieldNames.PayrollExportFormatDescription)
        sb.Append(", " & FieldNames.DeletedDate)

        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.PayrollExportFormatCode)
        sb.Append(", @" & FieldNames.PayrollExportFormatDescription)
        sb.Append(", @" & FieldNames.DeletedDate)

        ' CreatedDateTime & ConcurTimeStamps are derived fields - we want the value set on the database to be picked up again on the mDataRow.  
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PayrollExportFormatId= SCOPE_IDENTITY()")

        ' The SELECT appended above fills the @ReturnId and @ConcurTimeStamp output parameters
        ' added in SaveRecordDbCommandCreateAddParameters, so the names must stay in step with
        ' those parameters. SCOPE_IDENTITY returns the identity generated by this INSERT in
        ' this scope, not one generated by a trigger.
        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim myDbCommand As DbCommand

        ' Dynamically creates the SQL Update Statement
        Dim sb As New Text.StringBuilder
        sb.Append("UPDATE " & TABLE_NAME & " SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' The ConcurTimeStamp test means the UPDATE touches no row when another user has saved
        ' since this record was loaded. ExecuteNonQuery then returns 0 and SaveRecord reports
        ' TimestampFailure. @WhereId carries OldId, so an edited primary key still targets the
        ' row as it was loaded.
        sb.Append(" WHERE PayrollExportFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT copies the row's new ConcurTimeStamp into the InputOutput parameter so
        ' SaveRecord can store it. It also runs when the UPDATE matched nothing, but that path
        ' returns before the value is read.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PayrollExportFormatId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' OldId rather than ID, so the WHERE matches the key the record was loaded with.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' The following code adds the parameters back to the Saverecord routine for the setting of the ConcurTimeStamp & the Id returnfield used by ConcurrencyStamp
        '         Code is different depending on whether it is the SET (populated) on update get (nothing) for insert
        myDb.AddInParameter(myDbCommand, FieldNames.PayrollExportFormatCode, DbType.String, PayrollExportFormatCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PayrollExportFormatDescription, DbType.String, PayrollExportFormatDescription)
        ' DeletedDate is always sent as a DateTime value. A record that is not deleted sends
        ' EmptyDateValue rather than NULL.
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' CreatedDateTime & ConcurTimeStamps are derived fields - we want the value set on the database to be picked up again on the mDataRow.
        '       1. Add code is different depending whether it is the SET (populated) on update OR GET(nothing on insert)
        '       2. Must have matching code in the SQL SELECT statement 
        Dim concurSqlParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The cast above throws InvalidCastException unless the Database yields a SqlCommand.
        ' On insert there is no stamp yet, so the parameter is output only. On update the
        ' loaded stamp goes in for the WHERE test, and the trailing SELECT overwrites it with
        ' the new one.
        If bIsInsert Then
            concurSqlParameter.Direction = ParameterDirection.Output
        Else
            concurSqlParameter.Direction = ParameterDirection.InputOutput
            concurSqlParameter.Value = ConcurTimeStamp
        End If

        ' Adds the OUTPUT ReturnId parameter which will feed back a value acording to whether it is GET or SET
        ' This code must be identical regardless of insert or update 
        ' On Update it feeds back the original PK (in case it has been modfied
        ' On Insert it returns the identity of the inserted record, which is then loaded onto the DataRow.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' this is an internal validation process (it does not access the database)
        Dim validateRecordResults As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PayrollExportFormatCode) Then
            validateRecordResults.Add(New ValidateRecordResult(FieldNames.PayrollExportFormatCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(PayrollExportFormatDescription) Then
            validateRecordResults.Add(New ValidateRecordResult(FieldNames.PayrollExportFormatDescription, "Description must be specified."))
        End If


        Return validateRecordResults

    End Function

    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' DB Validation inside the INSERT/UPDATE SQL  This is an extra fail safe step
        '                                           This solves to possibility of the record being entered/deleted
        '                                           after step 2 above, but before the INSERT/UPDATE.
        '======================================================================================================================================

        ' Test unique key - this test could not be performed earlier as the record may existing with a deleted date.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PayrollExportFormatCode("=") = PayrollExportFormatCode
            ' Not needed for Insert and for update you must escape current record
            .Id("<>") = CInt(ID)
        End With

        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(NameOf(PayrollExportFormatCode), "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Concurrency timestamp
        '--------------------------------------
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(NameOf(ConcurTimeStamp), ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this never returns early
        ' here.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is used so the comparison is against the row as loaded, even if ID has
            ' been edited.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function


    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' FindMember & Id store the pk values
        '     Delete record requires pk values

        ' Initialise
        '--------------------

        ' error checking for the Id = 0
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where PayrollExportFormatId has not been specified.")

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.GenericClientForm, ISystemArguments.ClientTypeIndex.GenericClientWebBrowser
                ' When using the new GenericForm/GenericBrowser, it uses a different calling Interfaces to legacy
                Dim providerResult As IMethodResult = New MethodResult
                ' The provider path skips the open, the delete validation and the child
                ' deletion below. Only the broadcast is done here.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.UnexpectedError
                End If

                Return providerResult
            Case Else

                '======================================================================================================================================
                ' Standard DeleteRecord code for non snapshot classes
                ' 1. Check not already deleted (no need if hard delete)
                ' 2. Delete record function call for validation (finds what is attached to the record & adds a warning only)
                ' 3. Delete child items (no warnings needed - if warnings already issued on 2. above then we can go ahead)
                ' 4. Hard delete from database
                '======================================================================================================================================

                ' Final result to be returned
                Dim result As IMethodResult
                Dim filterArgs As FilterArguments

                Try

                    ' 1. Check not already deleted

                    result = OpenRecord(value)

                    ' A DeletedDate earlier than the server date counts as already deleted and
                    ' returns Successful without deleting, unless EnforceDelete is set.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' record is already deleted - no action needed
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    ' 2. Validate OK to Delete
                    result = DeleteRecordOK(value, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    ' 3. Delete children, the previous call will have picked up any children which cannot be deleted.
                    result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    ' 4. Delete current record
                    filterArgs = New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .[Id]("=") = CInt(value)
                    End With
                    ' The affected row count is not checked, so a delete that matches no row
                    ' still reports Successful.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception

                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        ' Returns directly, so a SqlException with this error code gets the
                        ' foreign-key message, while every other exception gets the generic
                        ' one.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    result = New MethodResult("Error Deleting 'Payroll Export Format' Record: " & ex.Message, ex)

                End Try

                ' Return
                '--------------------
                Return result

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' this method is in a seperate function so it can be called elsewhere
        ' also used to include the data in the warning messages passed to the UI Layer 

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.GenericClientForm, ISystemArguments.ClientTypeIndex.GenericClientWebBrowser
                ' When using the new GenericForm/GenericBrowser, it uses a different calling Interfaces to legacy
                Dim providerResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, providerResult.ErrorMessage, providerResult.WarningMessage, ignoreWarnings) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return providerResult
            Case Else

                Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

                Dim endMsg As String = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Successful
                    Return result
                End If

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New PayrollExportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The filter holds only the default deleted-date parameter from the FilterArguments
        ' constructor, so that parameter alone decides which rows are deleted.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Note: These has be called BEFORE the main delete
            ' Core delete for the main parent table comes after this
            ' empty method (if required put code here)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Payroll Export Format", ex)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so this never exits here.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' Opens the record
        Dim thisRecord As New PayrollExportFormat(mSysArgs, mDbTransaction)

        ' A separate instance is opened and saved, so this object's own data row is not
        ' reloaded. Any failure throws InvalidOperationException rather than returning a
        ' result.
        Dim result As IMethodResult = thisRecord.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Takes one minute off the deleted date for children, so they can be identified and re-activated
        Dim childDeletedDate As DateTime = thisRecord.DeletedDate.AddMinutes(-1)
        thisRecord.DeletedDate = Constants.EmptyDateValue
        result = thisRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Reactivates the Child records 
        ReActivateChildRecords(value, childDeletedDate)      ' Will REACTIVATE child record which share the same Deleted date

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

    ' These filter methods are always Public as internal methods are not visible outside the business logic and we want filter expressions to be usable 
    '           in both mobile apps and UI
    Public Function PayrollExportFormats() As IQueryable(Of PayrollExportFormat)
        Return PayrollExportFormats(New FilterArguments)
    End Function

    Private Function PayrollExportFormats(filterArgs As IFilterArguments) As IQueryable(Of PayrollExportFormat)
        ' Populates 
        Dim datTable As DataTable

        Dim items As New List(Of PayrollExportFormat)

        Dim sqlSelect As String = "SELECT  PayrollExportFormatId, PayrollExportFormatCode, PayrollExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME       ' CreateWhereFromArrayList() always add at least "WHERE" to sSQL so cannot be sued to verify if we need to add conditional components
        Dim sqlWhere As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Go through the results of the SQL query populating the class for each record 
        '-----------------------------------------------------------------------------------
        Dim item As PayrollExportFormat
        For Each iRow As DataRow In datTable.Rows
            ' Load new Payroll Export Format object from data in the record
            item = New PayrollExportFormat(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(iRow)
            items.Add(item)
        Next
        ' The SQL has already run and the rows are objects in memory, so further LINQ filters
        ' on the result are evaluated in memory, not by the database.
        Return items.ToArray().AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.GenericClientForm, ISystemArguments.ClientTypeIndex.GenericClientWebBrowser
                ' When using the new GenericForm/GenericBrowser, it uses a different calling Interfaces to legacy
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sSqlSelect, sSqlOrderBy, sSqlGroupBy As String


                ' In Visual Basic a Nothing string compares equal to "", so Nothing also takes
                ' this branch. Any other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSqlSelect = LIST_SQL
                        sSqlOrderBy = LIST_SQL_ORDER_BY
                        sSqlGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Create a SQL String containing the ' WHERE' or ''
                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, whereSql, sSqlOrderBy, sSqlGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using


        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' Fetch 'Code + Description' or other field list for populating a combo box 
        'select
        Dim sSqlSelect As String
        Dim sSqlWhere As String = ""
        Dim sSqlOrderBy As String
        Dim sSqlGroupBy As String = ""

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        ' In Visual Basic a Nothing string compares equal to "", so Nothing takes this branch
        ' as well.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSqlSelect = "SELECT  " &
                              TABLE_NAME & ".PayrollExportFormatId As [ID], " & TABLE_NAME & ".PayrollExportFormatCode AS [Code]" &
                              " FROM " & TABLE_NAME

                sSqlOrderBy = " ORDER BY " & TABLE_NAME & ".PayrollExportFormatCode ASC"
                ' This adds Id > 0 to the caller's filter object itself, so a caller that
                ' reuses filterArgs keeps the condition. Rows with an Id of 0 or below never
                ' appear in the combo list.
                CType(filterArgs, FilterArguments).[Id](">") = 0
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' where
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSqlSelect, sWhere, sSqlOrderBy, sSqlGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mEditFields() As String

        ' use the system default of the first parameter in the FilterArgument as the unique test
        mEditFields = {FieldNames.PayrollExportFormatCode}
        mEditFields = GetMappedFieldNames(mEditFields)
        ' Uniqueness within the table is judged on the code alone, the same field the database
        ' duplicate check uses.
        Return Data.IsRecordUniqueInDataTable(datTable, row, mEditFields)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments


        Dim sSqlSelect As String       ' Fields needed for form edit
        Dim sSqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSqlSelect = "SELECT " &
                              TABLE_NAME & ".PayrollExportFormatId AS [ID], " &
                              TABLE_NAME & ".PayrollExportFormatCode AS [Code], " &
                              TABLE_NAME & ".PayrollExportFormatDescription AS [Description], " &
                              TABLE_NAME & ".DeletedDate AS [Deleted Date], " &
                              TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp]" &
                              " FROM " & TABLE_NAME & " "
                sSqlGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' where
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSqlSelect, sWhere, orderBySql, sSqlGroupBy)

    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.GenericClientForm, ISystemArguments.ClientTypeIndex.GenericClientWebBrowser
                ' When using the new GenericForm/GenericBrowser, it uses a different calling Interfaces to legacy
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName

                    Case Else
                        ' Without the generic provider every fetch name throws, because this
                        ' class defines no named data sets.
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.GenericClientForm, ISystemArguments.ClientTypeIndex.GenericClientWebBrowser
                ' When using the new GenericForm/GenericBrowser, it uses a different calling Interfaces to legacy
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

                Select Case methodName

                    Case Else
                        ' Without the generic provider every method name returns False with
                        ' this message.
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.GenericClientForm, ISystemArguments.ClientTypeIndex.GenericClientWebBrowser
                ' When using the new GenericForm/GenericBrowser, it uses a different calling Interfaces to legacy
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName

                    Case Else
                        ' Without the generic provider every fetch name returns False with
                        ' this message.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select
    End Function

    Public Function ListAsPayrollExportFormats() As List(Of PayrollExportFormat)
        ' Unlike PayrollExportFormats(), no FilterArguments is built here, so the default
        ' deleted-date parameter that its constructor adds is not part of this call.
        Return ListAsPayrollExportFormats(Nothing)
    End Function

    Private Function ListAsPayrollExportFormats(filterArgs As IFilterArguments) As List(Of PayrollExportFormat)
        ' Populates 
        Dim datTable As DataTable
        Dim payrollExportFormats As New List(Of PayrollExportFormat)

        Dim sqlSelect As String = "SELECT  PayrollExportFormatId, PayrollExportFormatCode, PayrollExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME       ' CreateWhereFromArrayList() always add at least "WHERE" to sSQL so cannot be sued to verify if we need to add conditional components
        Dim sqlWhere As String = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Go through the results of the SQL query populating the class for each record 
        '-----------------------------------------------------------------------------------
        Dim item As PayrollExportFormat
        For Each iRow As DataRow In datTable.Rows
            ' Load new Payroll Export Format object from data in the record
            item = New PayrollExportFormat(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(iRow)
            payrollExportFormats.Add(item)
        Next
        Return payrollExportFormats
    End Function

    Public Function ListAsPayrollExportFormatsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PayrollExportFormat)
        ' Populates 
        Dim datTable As DataTable
        Dim payrollExportFormats As New List(Of PayrollExportFormat)

        ' CType throws if FetchListWithProperties returns anything other than a DataTable.
        datTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        ' Go through the results of the SQL query populating the class for each record 
        '-----------------------------------------------------------------------------------
        Dim item As PayrollExportFormat
        For Each iRow As DataRow In datTable.Rows
            ' Load new Payroll Export Format object from data in the record
            item = New PayrollExportFormat(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(iRow)
            payrollExportFormats.Add(item)
        Next
        Return payrollExportFormats
    End Function

    Public Function PayrollExportFormatsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PayrollExportFormat)
        Dim filterArgs As New FilterArguments()
        ' Returns rows whose DeletedDate is on or after value. The filter already holds the
        ' default deleted-date parameter from its constructor.
        filterArgs.DeletedDate(">=") = value
        Return PayrollExportFormats(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPayrollExportFormatsByDeletedDate(ByVal value As DateTime) As List(Of PayrollExportFormat)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPayrollExportFormats(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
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
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True              ' flag for BaseBusinessClass to know whether to use real deleted date or just a boolean IsDeleted
    End Sub

#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        ' The same column list appears in FieldNames.OpenRecordSelect and in the two methods
        ' that load PayrollExportFormat objects, so keep them in step when a column is added.
        Const Value As String = "SELECT  PayrollExportFormatId, PayrollExportFormatCode, PayrollExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Return Value
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' NewData is only called when there is no row yet, so an existing row object is
            ' reused.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' need to set the is new indicator from the id
            mbIsNew = CInt(mDataRow(FieldNames.PayrollExportFormatId)) = 0
            ' Sets the RowIsDeleted Flag
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable

            Dim dc As DataColumn = Nothing

            ' Unique autoincrement local identifier
            '---------------------------------------------------------------------------------------------------
            dc = New DataColumn(FieldNames.PayrollExportFormatId, GetType(Int32))
            ' Default 0 marks an unsaved record throughout: ID reads 0, OpenRecord refuses it
            ' and RecordData sets mbIsNew.
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.PayrollExportFormatCode, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.PayrollExportFormatDescription, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            ' A new row starts in the not-deleted state, matching what the DeletedDate setter
            ' and RecordData test against.
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            '=== fields for audit trail purposes only ========================================================
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

        End With

    End Sub


#Region " Field Manifests "

    ''' <summary>
    ''' Typed filter setters for this table. Each property writes a condition on one column
    ''' using the given operator, which defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ' If we use strings it will always work (they are fixed constants)

        Public Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                ' Reads 0 when no Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PayrollExportFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PayrollExportFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PayrollExportFormatCode(Optional arithOperator As String = "=") As String
            ' any text based properties can contain partial strings as a way 
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PayrollExportFormatCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PayrollExportFormatCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PayrollExportFormatDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PayrollExportFormatDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PayrollExportFormatDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new FilterArguments starts with the base class's default deleted-date
            ' parameter. This includes the empty ones built by the parameterless list, combo
            ' and delete-all methods.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class


    ''' <summary>
    ''' These constants serve as column names, as SQL parameter names (prefixed with @) and as
    ''' filter keys, so renaming one changes all three uses.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Alias for the primary key column.
        ''' </summary>
        Public Const Id As String = FieldNames.PayrollExportFormatId
        Public Const PayrollExportFormatId As String = "PayrollExportFormatId"
        Public Const PayrollExportFormatCode As String = "PayrollExportFormatCode"
        Public Const PayrollExportFormatDescription As String = "PayrollExportFormatDescription"

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ' Constants
        Public Const OpenRecordSelect As String = "SELECT  PayrollExportFormatId, PayrollExportFormatCode, PayrollExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME       ' CreateWhereFromArrayList() always add at least "WHERE" to sSQL so cannot be sued to verify if we need to add conditional components

        ''' <summary>
        ''' This order matches the columns built in mDataTableInit. InitDataRow and
        ''' GetFieldNames both use it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PayrollExportFormatId, PayrollExportFormatCode, PayrollExportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class


    Public Enum PayrollExportFormatIndex
        Undefined = 0           ' This value is a constant and cannot be altered
        Na = -1
        Montage = 1
        Zambion = 2
        AgriSmart = 3
    End Enum

#End Region

End Class
