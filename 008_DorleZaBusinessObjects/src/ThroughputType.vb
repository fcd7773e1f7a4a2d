' Business object for the ThroughputType table. Each instance wraps one DataRow (mDataRow) whose
' six columns back the typed properties, so AddNew, OpenRecord or a RecordData assignment must run
' before any property is read or written. For Desktop and Web client types, saves, deletes, lists
' and generic fetches go to the DalvaVanProvider on mSysArgs; other client types build and run
' their own SQL. A save validates first, then runs an INSERT, or an UPDATE guarded by
' ConcurTimeStamp, and reads the id and timestamp back through output parameters. The nested
' FilterArguments builds the filter used by every open, exists, count, list and delete here.
#If (DEBUG = 1) Then
#Const SubLoggingOn = 0  'Whether to log start and end of subs
#Else
#Const SubLoggingOn = 0
#End If

Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Z.BulkOperations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' State is mDataRow plus the flags mbIsNew and OldId. mbIsNew picks INSERT over UPDATE and the
''' concurrency parameter direction. OldId is the id that the UPDATE WHERE clause and
''' IsTimeStampCurrent match on, so it must hold the id the row was loaded or last saved with.
''' </summary>
<DataContract()>
Public Class ThroughputType
    Inherits BaseBusinessClass

#Region "Constants"

    ''' <summary>
    ''' The description column name doubles as DisplayMember, the filter and parameter name in
    ''' saves, the validation field key and the DataTable column name. The literal SQL strings in
    ''' this class spell the name out separately, so they must change with it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ThroughputTypeDescription"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, and DeleteRecord uses that in its "unable
    ''' to delete" message.
    ''' </summary>
    Public Const ClassNameToText As String = "Throughput Type"

#End Region

    ''' <summary>
    ''' Used as the table key in every RadPropertyKey attribute and every FilterArguments.SetFilter
    ''' call, and returned by TableName, so filters and property metadata refer to the same table
    ''' text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ThroughputType]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this under the "ConcurTimeStamp" key when
    ''' IsTimeStampCurrent reports the stored row has moved on.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#Region "Queries"
    ''' <summary>
    ''' Base Select SQL code for ListAsDataTable
    ''' </summary>
    ''' <remarks></remarks>
    Private Const LIST_SQL As String = "SELECT ThroughputTypeId, ThroughputTypeCode As [Throughput Type Code], ThroughputTypeDescription As [Throughput Type Description] FROM [dbo].[ThroughputType]"

    ''' <summary>
    ''' Order By SQL code for ListAsDataTable.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ThroughputTypeDescription"

#End Region

    ''' <summary>
    ''' Generic callers get the nested FilterArguments, whose constructor already adds the default
    ''' DeletedDate parameter, rather than a bare base filter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column. ID maps to ThroughputTypeId
    ''' and the other five map to the same name. Any other member, for example UniqueDescription,
    ''' throws NotSupportedException naming it, so a new filterable property needs a Case here as
    ''' well as a column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim field As String
        Select Case m.Name
            Case "ID"
                field = "ThroughputTypeId"
            Case "ThroughputTypeCode"
                field = "ThroughputTypeCode"
            Case DISPLAY_FIELDNAME
                field = DISPLAY_FIELDNAME
            Case "DeletedDate"
                field = "DeletedDate"
            Case "CreatedDateTime"
                field = "CreatedDateTime"
            Case "ConcurTimeStamp"
                field = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return field
    End Function


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Same text as UniqueDescription: a record with code "HV" prints as "HV".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder is new and empty, so the separator branch does not fire and the result is just
    ''' the code text. Appending a Nothing string adds nothing and yields "".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            With New StringBuilder
                If .Length > 0 Then .Append(", ")
                .Append(ThroughputTypeCode)
                Return .ToString
            End With
        End Get
    End Property

    ''' <summary>
    ''' Lookups by this member search the code column, the same column that
    ''' ValidateRecordUsingDatabase and FetchListTestUnique treat as the unique key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "ThroughputTypeCode"
        End Get
    End Property

    ''' <summary>
    ''' The primary key and ValueMember are both ThroughputTypeId, while DisplayMember is the
    ''' description column. A combo built from this class therefore stores the id and shows the
    ''' description.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ThroughputTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ThroughputTypeId"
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

    ''' <summary>
    ''' Reads DBNull as 0. A new row, whose column default is 0, and a null id both report 0, and
    ''' OpenRecord and DeleteRecord treat 0 as "id not specified". The setter stores Nothing or
    ''' DBNull as DBNull. The getter returns the boxed column value, so callers get an Integer
    ''' inside an Object.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("ThroughputTypeId")) Then
                Return 0
            Else
                Return mDataRow("ThroughputTypeId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ThroughputTypeId") = DBNull.Value
            Else
                mDataRow("ThroughputTypeId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Code is required and at most 10 characters. Visual Basic Trim turns Nothing into "", so
    ''' assigning Nothing or "   " stores "" and ValidateRecord then reports "Code must be
    ''' specified.". The value " AB " is stored as "AB".
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "ThroughputTypeCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ThroughputTypeCode As String
        Set(value As String)
            mDataRow("ThroughputTypeCode") = Trim(value) 'trailing or leading spaces give problems in the web browser version
        End Set
        Get
            ' Returns the column value as stored, which is the trimmed text given to the setter.
            Return mDataRow("ThroughputTypeCode")
        End Get
    End Property

    ''' <summary>
    ''' Description follows the same rules as the code: required, at most 50 characters and trimmed
    ''' on assignment. A whitespace-only value becomes "" and fails ValidateRecord.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ThroughputTypeDescription As String
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value) 'trailing or leading spaces give problems in the web browser version
        End Set
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
    End Property

    ''' <summary>
    ''' Soft-delete marker. EmptyDateValue means "not deleted" and any other date means deleted; the
    ''' setter keeps RecordIsDeleted in step with the date.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Set(value As Date)
            ' Date's default (Nothing) is folded into EmptyDateValue first, so clearing the date
            ' with Nothing reactivates the record, like ReActivateRecord assigning EmptyDateValue
            ' directly. Setting a real date, for example today's, makes RecordIsDeleted True.
            If value = CDate(Nothing) Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
        Get
            Return mDataRow("DeletedDate")
        End Get
    End Property

    ''' <summary>
    ''' AddNew fills this with Date.Now, but the column is not in the INSERT column list or the save
    ''' parameters, so the value shown after a reopen is whatever the table holds.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' A DBNull column gives Date's default value rather than an exception.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Row version for optimistic concurrency. It is sent InputOutput on UPDATE and compared in the
    ''' WHERE clause, then replaced by the value the batch reads back. The HiddenInput hint keeps it
    ''' on web forms so a posted record still carries the version it was edited from.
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

    ''' <summary>
    ''' Starts a blank record. OldId 0 and mbIsNew True send the next SaveRecord down the INSERT
    ''' path. The remaining columns take the defaults set in mDataTableInit: id 0, empty strings and
    ''' a null timestamp.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' The creation time is the local clock here, and DeletedDate is set explicitly so the
        ' record starts active.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Clone the current object
    ''' </summary>
    ''' <remarks>
    ''' Unlike AddNew, the user data is retained, the audit data is reset
    ''' </remarks>
    Public Overrides Sub Clone()
        ' Only the new-record flag, OldId and the id column change. Code, description,
        ' DeletedDate, CreatedDateTime and ConcurTimeStamp keep their values, and the next
        ' SaveRecord inserts a new row.
        mbIsNew = True
        OldId = 0   '0 = new record
        mDataRow("ThroughputTypeId") = 0
    End Sub

#Region "RecordExists"
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Returns True if an entry exists in the database with the specified value
    ''' </summary>
    ''' <param name="value">The value of the ThroughputTypeId expected to be held within the database</param>
    ''' <returns>Boolean depending on if ThroughputType exists or not.</returns>
    ''' <remarks>
    ''' This method is a specific implementation of all business class record exists methods and serves as an example.
    ''' This method determines whether a specified record already exists within the database, 
    ''' paying specific attention to exclude any deleted records when performing the check.
    ''' </remarks>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull id short-circuits to False without querying. Any other value, Nothing included,
        ' goes into an id "=" filter.
        If IsDBNull(value) Then
            Return False
        Else
            'Note the hack to force this method to be called and not the base class
            Dim filterArgs = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            ' The cast binds the call to the IFilterArguments overload rather than back into this
            ' Object overload.
            Return RecordExists(CType(filterArgs, IFilterArguments))

        End If
    End Function

#End Region


    ''' <summary>
    ''' Create a datarow into the supplied datarow
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance on the same system arguments and transaction supplies a row with
        ' this class's schema and column defaults. That row and the six field names go to the base
        ' InitDataRow.
        Dim emptyDataRow As DataRow = (New ThroughputType(mSysArgs, mDbTransaction)).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, emptyDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Integer-typed wrapper over the generic base lookup. FindMember names the code column.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Same six names, in the same order, as the columns built in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


#Region "Public Methods"

#Region "OpenRecord"
    ''' <summary>
    ''' CInt(Nothing) and CInt("0") are both 0, so these are rejected without a query. A non-numeric
    ''' string throws InvalidCastException here instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.VALIDATION_ERROR, "Unable to open record where Id has not been specified.")
        End If

        'Note the hack to force this method to be called and not the base class
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With

        ' This instance's FilterArguments goes through the overridable filter overload, so an
        ' override of OpenRecordByFilterArguments also covers opening by id.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Exact "=" match on the code. The setter trims stored codes, but the argument is used as
    ''' passed.
    ''' </summary>
    Public Function OpenRecordByThroughputTypeCode(throughputTypeCode As String) As IMethodResult
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ThroughputTypeCode("=") = throughputTypeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

    ''' <summary>
    ''' Whether a record with the specified ThroughputTypeCode exists within the database
    ''' </summary>
    ''' <param name="throughputTypeCode">ThroughputType Code to search on</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForThroughputTypeCode(throughputTypeCode As String) As Boolean
        'Due to the deleted record problem and not deleting this must only work on the code.
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ThroughputTypeCode("=") = throughputTypeCode
        End With
        ' A FilterArguments argument binds to the IFilterArguments overload, so this runs a
        ' filtered exists query rather than the id-based one.
        Return RecordExists(filterArgs)
    End Function


#Region "Save"

    ''' <summary>
    ''' Delegates to the base parameterless save.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Saves the current row and reports the outcome as an IMethodResult rather than throwing. The
    ''' action is fixed before saving because a successful insert clears mbIsNew before the
    ''' broadcast and audit would otherwise see it.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As IMethodResult
        Dim eSoftAction As IObjectEvents.zalbeRexAction

        methodResult = New MethodResult()

        If mbIsNew Then
            eSoftAction = IObjectEvents.zalbeRexAction.INSERT
        Else
            eSoftAction = IObjectEvents.zalbeRexAction.UPDATE
        End If

        ' Desktop and Web clients hand the whole object to the provider, which fills ErrorMessage
        ' on failure. Local validation, concurrency handling and flag updates below do not run for
        ' them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Dim weResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, weResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eSoftAction, ID)
                    weResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    weResult.Result = IMethodResult.MethodResultStatus.PROCESS_ERROR
                End If
                Return weResult
            Case Else
                'Stops validation problems after a reopen when ReOpenRequired = true.
                ReOpenRequired = False

                ' Field rules run first, then the database checks for a duplicate code and a stale
                ' timestamp. Any error returns the full list without touching the table.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord() 'Call business object rule for whether a record OK to save
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    'UI should have stopped this
                    Return New MethodResult(errors)
                End If

                ' An unchanged row returns SUCCESS without running SQL, writing an audit or
                ' broadcasting.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

                Try
                    Dim myDbcommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim recordsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbcommand)
                    ' Zero rows means the UPDATE's WHERE on OldId plus ConcurTimeStamp matched
                    ' nothing, because another save changed the version. ReOpenRequired is set so
                    ' the caller reloads before retrying.
                    If recordsAffected = 0 Then
                        'Another user has changed data so exit telling user to re-try
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.OPTIMISTIC_CONCURRENCY_ERROR)
                    End If

                    If mbIsNew Then
                        ' For inserts the id comes from the ReturnId output parameter, which the
                        ' batch fills from SCOPE_IDENTITY().
                        ID = CType(mDb.GetParameterValue(myDbcommand, "ReturnId"), Integer)
                    End If

                    ' The literal test is always true, so the new version from the batch is always
                    ' copied in. Without it the next UPDATE would send the old version and hit the
                    ' concurrency error.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbcommand, "ConcurTimeStamp")

                    SaveRecordAudit(eSoftAction)
                    ' AcceptChanges makes the saved values the row's originals, which is why no
                    ' reopen is needed. OldId then moves to the new id so a later UPDATE targets
                    ' this row.
                    mDataRow.AcceptChanges() 'No real need to re-open record due to AcceptChanges
                    If broadCastEvents Then Broadcast(eSoftAction, ID)
                    OldId = ID
                    mbIsNew = False
                    methodResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Catch ex As Exception
                    ' Any exception, including a failed cast of ReturnId, becomes a PROCESS-style
                    ' result. mbIsNew and OldId keep their pre-save values, so the same object can
                    ' be saved again.
                    methodResult = New MethodResult("Error Saving Throughput Type", ex)
                End Try
                Return methodResult

        End Select

    End Function

    ''' <summary>
    ''' Desktop and Web clients pass the checked and unchecked arrays straight to the provider.
    ''' Otherwise the arrays are walked in order, and the first failing save or delete is returned
    ''' at once, leaving earlier steps in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim count As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Dim weResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, weResult.ErrorMessage) Then
                    weResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    weResult.Result = IMethodResult.MethodResultStatus.PROCESS_ERROR
                End If
                Return weResult
            Case Else
                Dim secondId As Integer
                Dim method As IMethodResult
                Dim existingArgs As ThroughputType.FilterArguments

                secondId = CType(parentId, Integer)

                existingArgs = New ThroughputType.FilterArguments
                With existingArgs
                    For count = 0 To checkedValues.Length - 1 'Add new - ie checked.
                        secondId = CType(checkedValues(count), Integer)
                        .ClearFilterParameters()
                        If Not RecordExists(existingArgs) Then
                            AddNew()
                            method = SaveRecord(False)
                            If method.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return method
                        End If
                    Next

                    'Remove if excluded - ie unchecked.
                    For count = 0 To unCheckedValues.Length - 1
                        ' Each unchecked value must convert to Integer; a non-numeric value throws
                        ' InvalidCastException out of the method.
                        secondId = CType(unCheckedValues(count), Integer)
                        .ClearFilterParameters()
                        .Id("=") = secondId
                        If RecordExists(existingArgs) Then
                            'remove
                            EnforceDelete = True
                            method = DeleteRecordsByFilterArguments(existingArgs, False, True)
                            If method.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return method
                        End If
                    Next
                End With 'existingArgs

                'Success
                Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    ''' <summary>
    ''' The statement is chosen by mbIsNew, while bIsInsert only sets the concurrency parameter's
    ''' direction. SaveRecord passes mbIsNew for both, so they agree there, and any other caller
    ''' must keep them equal.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbcommand As DbCommand

        If mbIsNew Then
            myDbcommand = CreateInsertDbCommand(myDb)
        Else
            myDbcommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbcommand, bIsInsert)

        Return myDbcommand
    End Function


    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        With New StringBuilder
            .Append("INSERT INTO [dbo].[ThroughputType](")
            .Append("ThroughputTypeCode") : .Append(", ThroughputTypeDescription") : .Append(", DeletedDate") : .Append(") VALUES(")
            .Append(" @ThroughputTypeCode") : .Append(", @ThroughputTypeDescription") : .Append(", @DeletedDate") : .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ThroughputType] WHERE ThroughputTypeId= SCOPE_IDENTITY()")
            Return myDb.GetSqlStringCommand(.ToString)
        End With
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim myDbcommand As DbCommand
        With New StringBuilder
            .Append("UPDATE [dbo].[ThroughputType] SET ")
            .Append(SaveRecordUpdateSQLGet)
            .Append(" WHERE ThroughputTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ThroughputType] WHERE ThroughputTypeId=@WhereId")

            myDbcommand = myDb.GetSqlStringCommand(.ToString)
        End With
        ' WhereId is OldId, the id the record was loaded or last saved with, not the current ID
        ' column.
        myDb.AddInParameter(myDbcommand, "WhereId", DbType.Int32, OldId)
        Return myDbcommand
    End Function

    ''' <summary>
    ''' Parameter names must match the @-names in the INSERT and UPDATE text; the description
    ''' parameter takes its name from DISPLAY_FIELDNAME.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "ThroughputTypeCode", DbType.String, ThroughputTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ThroughputTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast requires a SqlClient command, so any other Database provider throws
        ' InvalidCastException here.
        Dim concurParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior version, so the parameter is only an output. An update sends the
        ' loaded version for the WHERE and receives the new one in the same parameter.
        If bIsInsert Then
            concurParameter.Direction = ParameterDirection.Output
        Else
            concurParameter.Direction = ParameterDirection.InputOutput
            concurParameter.Value = ConcurTimeStamp
        End If
        'in all cases need a return identifier if insert or not
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only that code and description are non-empty. Because the setters trim,
    ''' whitespace-only input fails, and a fully valid record returns an empty list, which
    ''' SaveRecord takes as "OK to save".
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(ThroughputTypeCode) Then errors.Add(New ValidateRecordResult("ThroughputTypeCode", "Code must be specified."))
        If String.IsNullOrEmpty(ThroughputTypeDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors

    End Function

    ''' <summary>
    ''' Counts other rows with the same code, excluding this one by id. A new record has ID 0, so
    ''' every row with the code counts. Saving code "AB" on id 7 while id 3 holds "AB" gives a count
    ''' of 1 and adds the duplicate error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ThroughputTypeCode("=") = ThroughputTypeCode
            .Id("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("ThroughputTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds an id = OldId and timestamp = current-version filter and lets the base overload
    ''' decide whether the stored row still carries that version.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "DeleteRecord"
    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer 0; a Long 0 or the string "0" passes this
    ''' check, and Nothing throws NullReferenceException. Desktop and Web clients pass EnforceDelete
    ''' to the provider. Others open, run checks, delete, audit and broadcast in that order.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.VALIDATION_ERROR, "Unable to delete " & ClassNameAsWords & " & record where ThroughputTypeId has not been specified.")

        Dim methodResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Dim weResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, weResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    weResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    weResult.Result = IMethodResult.MethodResultStatus.PROCESS_ERROR
                End If
                Return weResult
            Case Else
                Try
                    ' Opening loads the target into this instance, replacing whatever row it held,
                    ' and the DeletedDate checked next is that loaded value.
                    methodResult = OpenRecord(value)
                    If methodResult.Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        'already deleted so just exit
                        Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
                    End If

                    If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                        Return methodResult
                    End If

                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return methodResult

                    ' Children are removed before the record itself. DeleteChildren here has none
                    ' and always succeeds.
                    methodResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return methodResult

                    'Proceed with deleting the record
                    Dim filterArgs = New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' Runs whatever statement CreateDeleteDbCommand builds for the id filter,
                        ' inside mDbTransaction when one is set.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    RecordIsDeleted = True  'so AuditTrail is true

                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
                Catch ex As Exception
                    ' A SqlException with this Number is reported through the shared foreign
                    ' key constraint message. Any other failure gets the generic delete message
                    ' with the exception text.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Throughput Type' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Determines whether ''Throughput Type'' record can be deleted.
    ''' </summary>
    ''' <param name="value">The unique identifier value to be considered for delete.</param>
    ''' <param name="ignoreWarnings">Set to TRUE to disregard any deletion warnings</param>
    ''' <returns>IMethodResult object</returns>
    ''' <remarks>This can be a warning for foreign keys which have Cascade on Delete set.</remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Starts as VALIDATION_ERROR, so the provider path only reports SUCCESS when the provider
        ' says the delete is allowed. In the local path an error message wins, ignoreWarnings then
        ' returns success, a warning message is returned next, and otherwise the result is
        ' SUCCESS.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.VALIDATION_ERROR)
        Dim objectName As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    result.Result = IMethodResult.MethodResultStatus.VALIDATION_ERROR
                End If
                Return result
            Case Else
                objectName = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.SUCCESS
                    Return result
                End If
        End Select
    End Function

    ''' <summary>
    ''' The base overload receives a fresh instance built from mSysArgs only, so it is not tied to
    ''' this instance's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ThroughputType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments carries only the constructor's default DeletedDate parameter, and that
    ''' filter is the scope of the delete. No events are broadcast, and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, broadCastEvents:=False, ignoreWarnings:=False)
    End Function

    ''' <summary>
    ''' Deletes all dependent objects
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' No dependent tables are handled, so this always reports success.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Throughput Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance so this object's row is not replaced. Failure to open or save
    ''' throws ApplicationException with the result's message, rather than returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim thisClass As New ThroughputType(mSysArgs, mDbTransaction)

        Dim methodResult As IMethodResult = thisClass.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New ApplicationException(methodResult.ErrorMessage)

        ' A minute before the stored deletion date is handed to ReActivateChildRecords. That
        ' method has no body here, so nothing else is reactivated.
        Dim originalDeletedDate As Date = thisClass.DeletedDate.AddMinutes(-1)

        thisClass.DeletedDate = EmptyDateValue

        methodResult = thisClass.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New ApplicationException(methodResult.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Reactivates children records (used by web service client)
    ''' </summary>
    ''' <param name="value">The throughput type to be reactivated</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

    ''' <summary>
    ''' The new FilterArguments brings its default DeletedDate parameter into the query.
    ''' </summary>
    Public Function ThroughputTypes() As IQueryable(Of ThroughputType)
        Return ThroughputTypes(New FilterArguments())
    End Function
    ''' <summary>
    ''' Loads all six columns with no ORDER BY and builds one object per row, sharing this
    ''' instance's system arguments and transaction. The IQueryable wraps an in-memory array, so
    ''' further query operators run in memory, not in SQL.
    ''' </summary>
    Private Function ThroughputTypes(filterArgs As IFilterArguments) As IQueryable(Of ThroughputType)
        Dim curData As DataTable
        Dim listOfObjects As New List(Of ThroughputType)
        Dim ThroughputType As ThroughputType
        Dim sql As String = "SELECT  ThroughputTypeId, ThroughputTypeCode, ThroughputTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ThroughputType]"
        Dim sqlOrderBy As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            curData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each curRow As DataRow In curData.Rows
            ThroughputType = New ThroughputType(mSysArgs, mDbTransaction)
            ThroughputType.OpenRecordByDataRow(curRow)
            listOfObjects.Add(ThroughputType)
        Next
        Return listOfObjects.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns list of ThroughputType as a DataTable
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments object</param>
    ''' <returns>DataTable containing list of ThroughputTypes</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Desktop and Web clients get the provider's table. Others support only an empty
        ' OptionalStringArgument and return id, code and description with display-friendly
        ' aliases, ordered by description.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlSelect As String, sqlSelectOrderBy As String, sqlFromTables As String, sqlWhere As String
                Dim optionalStringArgument As String = filterArgs.OptionalStringArgument
                Select Case optionalStringArgument
                    Case String.Empty
                        sqlSelect = LIST_SQL
                        sqlSelectOrderBy = LIST_SQL_ORDER_BY
                        sqlFromTables = "" 'no joining tables considered required here.
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter's parameters, including the default
                ' DeletedDate parameter from the FilterArguments constructor.
                sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlSelectOrderBy, sqlFromTables)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
                End Using

        End Select
    End Function

    ''' <summary>
    ''' Gets the minimum result set, just the primary key and the screen description, 
    ''' to enable comboboxes to be populated with search and lookup classes.
    ''' </summary>
    ''' <returns>Database records represented as rows within a DataTable</returns>
    ''' <remarks>This datatable must contain the same number of rows as the data set</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Gets the minimum result set, just the primary key and the screen description, 
    ''' to enable comboboxes to be populated with search and lookup classes.
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments object</param>
    ''' <returns>Database records represented as rows within a DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        ' Unlike the list methods this does not branch on client type. Columns are aliased ID,
        ' Code and Description and ordered by code, then description.
        Dim sqlSelect As String, sqlSelectOrderBy As String, sqlFromTables As String, sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                'Values only for a combo box
                sqlFromTables = ""
                sqlSelectOrderBy = "" 'Weird but true!
                sqlSelect = "SELECT  [dbo].[ThroughputType].ThroughputTypeId As [ID], [dbo].[ThroughputType].ThroughputTypeCode AS [Code], [dbo].[ThroughputType].ThroughputTypeDescription AS [Description] FROM [dbo].[ThroughputType]"
                sqlSelectOrderBy = " ORDER BY [dbo].[ThroughputType].ThroughputTypeCode ASC, [dbo].[ThroughputType].ThroughputTypeDescription ASC"
                ' The DirectCast requires the caller's filter to be this class's FilterArguments;
                ' any other IFilterArguments throws InvalidCastException. The Id > -1 condition is
                ' added to the caller's object itself, so it stays on that filter after the call.
                DirectCast(filterArgs, DorleZa.BusinessObjects.ThroughputType.FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlSelectOrderBy, sqlFromTables)
    End Function

    ''' <summary>
    ''' Tests whether the row's code is unique within the given DataTable. The code column name is
    ''' first passed through GetMappedFieldNames so it matches the table's own column names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim columnNames() As String = {"ThroughputTypeCode"}
        columnNames = GetMappedFieldNames(columnNames)


        Return Data.IsRecordUniqueInDataTable(datTable, row, columnNames)

    End Function


    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments with its default DeletedDate
    ''' parameter. The select has five aliased columns, with no CreatedDateTime, and the caller's
    ''' orderBySql goes to the base FetchList alongside an empty default order.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sqlSelect As String, sqlSelectOrderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sqlSelect = "SELECT [dbo].[ThroughputType].ThroughputTypeId AS [ID], [dbo].[ThroughputType].ThroughputTypeCode AS [Code], [dbo].[ThroughputType].ThroughputTypeDescription AS [Description], [dbo].[ThroughputType].DeletedDate AS [Deleted Date], [dbo].[ThroughputType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ThroughputType] "
                sqlSelectOrderBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlSelectOrderBy)
    End Function

    ''' <summary>
    ''' Generic fetch 
    ''' </summary>
    ''' <param name="fetchName">Name of Fetch</param>
    ''' <param name="filterArgs">Filter arguments</param>
    ''' <returns>Dataset of Collection</returns>
    ''' <remarks>Requires custom code for implementation.</remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' Non-provider clients have no named fetches: every fetchName throws a SystemException
        ' naming it and this type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select


    End Function
    ''' <summary>
    ''' Non-provider clients support no operations: errmsg names the method and type, and the result
    ''' is False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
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
    ''' The DataSet overload behaves the same way: every fetchName is rejected through errMsg with
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, unlike ThroughputTypes(), so the
    ''' constructor's default DeletedDate parameter is not part of this call.
    ''' </summary>
    Public Function ListAsThroughputTypes() As List(Of ThroughputType)
        Return ListAsThroughputTypes(Nothing)
    End Function
    ''' <summary>
    ''' Same query and row-to-object loop as ThroughputTypes, but the objects come back as a List,
    ''' and the filter may be Nothing.
    ''' </summary>
    Private Function ListAsThroughputTypes(filterArgs As IFilterArguments) As List(Of ThroughputType)
        Dim curData As DataTable
        Dim listOfObjects As New List(Of ThroughputType)
        Dim ThroughputType As ThroughputType
        Dim sql As String = "SELECT  ThroughputTypeId, ThroughputTypeCode, ThroughputTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ThroughputType]"
        Dim sqlOrderBy As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            curData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each curRow As DataRow In curData.Rows
            ThroughputType = New ThroughputType(mSysArgs, mDbTransaction)
            ThroughputType.OpenRecordByDataRow(curRow)
            listOfObjects.Add(ThroughputType)
        Next
        Return listOfObjects
    End Function

    ''' <summary>
    ''' Each ByDeletedDate helper adds DeletedDate &gt;= value to a new FilterArguments, on top of
    ''' the constructor's default DeletedDate parameter, and passes it to the matching list, combo
    ''' or count method.
    ''' </summary>
    Public Function ThroughputTypesByDeletedDate(value As Date) As IQueryable(Of ThroughputType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ThroughputTypes(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsThroughputTypesByDeletedDate(value As Date) As List(Of ThroughputType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsThroughputTypes(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#Region "Constructors"

    ''' <summary>
    ''' These constructors forward their arguments to the base constructors; the parameterless form
    ''' passes none.
    ''' </summary>
    Public Sub New()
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
    ''' Runs the base setup first, then sets the readable class name and UsesDeletedDate, which
    ''' marks this type as soft-deleted through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' Same six-column select as FieldNames.OpenRecordSelect and the list queries, in the column
    ''' order of mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ThroughputTypeId, ThroughputTypeCode, ThroughputTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ThroughputType]"
    End Function

    ''' <summary>
    ''' The setter creates a row if none exists, copies the dictionary in, then derives the flags
    ''' from it. A dictionary with id 12 gives OldId 12 and mbIsNew False, so the next save is an
    ''' UPDATE of row 12. With id 0 the next save is an INSERT.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' CInt of a DBNull id throws InvalidCastException, so assigned data must carry a
            ' numeric id.
            mbIsNew = (CInt(mDataRow("ThroughputTypeId")) = 0)
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the six columns in the order of FieldNames.ToArray. The defaults give a new row id
    ''' 0, empty strings and an active DeletedDate, while CreatedDateTime has no default and stays
    ''' DBNull until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As New DataColumn("ThroughputTypeId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("ThroughputTypeCode", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' Each property setter adds one condition on TABLE_NAME and its column, using the operator
    ''' argument, which defaults to "=". The getters read back the stored filter value or a default
    ''' when none is set: 0, "", Date.MinValue or Nothing.
    ''' </summary>
    <DefaultMember("Id")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' For example, .Id("&lt;&gt;") = 5 adds ThroughputTypeId &lt;&gt; 5, as
        ''' ValidateRecordUsingDatabase does with the current ID.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ThroughputType.TABLE_NAME, "ThroughputTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ThroughputType.TABLE_NAME, "ThroughputTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ThroughputTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ThroughputType.TABLE_NAME, "ThroughputTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(ThroughputType.TABLE_NAME, "ThroughputTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ThroughputTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ThroughputType.TABLE_NAME, ThroughputType.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(ThroughputType.TABLE_NAME, ThroughputType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ThroughputType.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ThroughputType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to condition on DeletedDate through the base range helper rather than two
        ''' separate operator filters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ThroughputType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ThroughputType.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ThroughputType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ThroughputType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter on the row version, used by IsTimeStampCurrent together with an id "="
        ''' condition.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(ThroughputType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(ThroughputType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the default DeletedDate parameter, and that
        ''' includes each filter built inside ThroughputType.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(ThroughputType.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants for callers. Id and ThroughputTypeId hold the same name, and ToArray
    ''' lists each column once, in DataTable order.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ThroughputTypeId"
        Public Const ThroughputTypeId As String = "ThroughputTypeId"
        Public Const ThroughputTypeCode As String = "ThroughputTypeCode"
        Public Const ThroughputTypeDescription As String = "ThroughputTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Matches the select returned by GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ThroughputTypeId, ThroughputTypeCode, ThroughputTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ThroughputType]"

        Public Sub New()
        End Sub

        Public Shared Function ToArray() As String()
            Return New String() {ThroughputTypeId, ThroughputTypeCode, ThroughputTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
End Class
