' Maps rows of the TemplatePackJobPalletIndicator table, which pairs a template pack job key with
' a pallet indicator key, onto a business object that holds one record at a time in mDataRow,
' whose columns mDataTableInit defines. The property accessors read and write that row. AddNew,
' OpenRecord and the RecordData setter fill it, and SaveRecord turns it into an INSERT or an
' UPDATE guarded by the ConcurTimeStamp rowversion, reading the new id and stamp back through
' output parameters. For the WinForm and WebAPI client types, the save, delete, list and
' generic-operation calls go to mSysArgs.DalvaVanProvider instead of running SQL here. The nested
' FilterArguments class builds the conditions for every lookup, count and delete, and FieldNames
' keeps the column order shared by GetFieldNames and InitDataRow.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Data
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' OldId holds the id the row was loaded or last saved under, and mbIsNew decides whether the next
''' save inserts or updates; most methods below read or reset these two alongside mDataRow.
''' </summary>
<DataContract()>
Public Class TemplatePackJobPalletIndicator
    Inherits BaseBusinessClass
#Region "Constants"
    ''' <summary>
    ''' Doubles as the column name of the template pack job key. The SQL builders, FilterArguments,
    ''' GetPropertysFieldName and the property accessors all use it, so changing it renames that
    ''' column everywhere at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TemplatePackJobId"
    Public Const ClassNameToText As String = "Template Pack Job Pallet Indicator"
    Public Const TABLE_NAME As String = "[dbo].[TemplatePackJobPalletIndicator]"
#End Region
#Region "Class Global Variables"
    'NOTE don't forget to add references to these in the "NewCommon" method
    Private _templatePackJob As TemplatePackJob
    ''' <summary>
    ''' Cached related objects behind the TemplatePackJob and PalletIndicator properties. Each is
    ''' created on first read and reloaded only when the key in mDataRow no longer matches its ID.
    ''' </summary>
    Private _palletIndicator As PalletIndicator
    Public SkipDbUniquesness As Boolean

#Region "Optimistic Concurrency Constants"
    ''' <summary>
    ''' Added to the validation errors by ValidateRecordUsingDatabase when the stored stamp no
    ''' longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

    ''' <summary>
    ''' Used by ListAsDataTable for the plain list: only the id and the job key are returned, with
    ''' the job key aliased as its caption, and LIST_SQL_ORDER_BY sorts by job key.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TemplatePackJobPalletIndicatorId, TemplatePackJobId As [Template Pack Job] FROM [dbo].[TemplatePackJobPalletIndicator]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TemplatePackJobId"

    Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its database column, with ID mapped to the
    ''' identity column. Any property not listed throws NotSupportedException, so a new filterable
    ''' property needs a case here.
    ''' </summary>
    Public OverLoads Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "TemplatePackJobPalletIndicatorId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PalletIndicatorId"
                Return "PalletIndicatorId"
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
#End Region

#Region "Overloads Properties/Functions/Subs"
    ''' <summary>
    ''' Returning False switches off the generic user interface for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The description is just the template pack job key as text; for example, a job key of 42
    ''' gives "42". ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sUniqueDescription As New StringBuilder
            If sUniqueDescription.Length > 0 Then sUniqueDescription.Append(", ")
            sUniqueDescription.Append(TemplatePackJobId.ToString)
            Return sUniqueDescription.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            FindMember = ""
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member name the same identity column, so bound lists return
    ''' the row id as their value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "TemplatePackJobPalletIndicatorId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "TemplatePackJobPalletIndicatorId"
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
            ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, the value that OpenRecord, DeleteRecord and RecordData treat as no
    ''' record. Writing Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("TemplatePackJobPalletIndicatorId")) Then Return 0 Else Return mDataRow.Item("TemplatePackJobPalletIndicatorId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("TemplatePackJobPalletIndicatorId") = DBNull.Value
            Else
                mDataRow.Item("TemplatePackJobPalletIndicatorId") = Value
            End If
        End Set
    End Property

    <DisplayName("Template Pack Job"),
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    Required(ErrorMessage:="Template Pack Job is required"),
    UIHint("DDLTemplatePackJobs"),
    RadListFilter(True, 0)>
    Public Property TemplatePackJobId() As System.Int32
        Get
            ' The column defaults to 0, so a new row reads 0 until it is set. A DBNull in this
            ' column would fail the implicit conversion to Int32.
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As System.Int32)
            mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily supplies the job named by TemplatePackJobId. A key of -1 resets the cached object to
    ''' a blank new job. Any other key that differs from the cached ID is opened: a cached job 17
    ''' with TemplatePackJobId 42 triggers OpenRecord(42), while a matching ID returns the cache
    ''' without a query.
    ''' </summary>
    Public ReadOnly Property TemplatePackJob() As TemplatePackJob
        Get
            If _templatePackJob Is Nothing Then
                _templatePackJob = New TemplatePackJob(mSysArgs, mDbTransaction)
                ' A blank job seeds the cache so the ID comparison below always has an object to
                ' test.
                _templatePackJob.AddNew()
            End If
            With _templatePackJob
                If CInt(.ID) <> TemplatePackJobId Then
                    If TemplatePackJobId = -1 Then
                        .AddNew()
                    Else
                        Dim iResult As IMethodResult = .OpenRecord(TemplatePackJobId)
                        If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before ApplicationException is thrown, so a
                            ' failed open is never handed out and the next read tries again.
                            _templatePackJob = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
                Return _templatePackJob
            End With
        End Get
    End Property

    <DisplayName("Pallet Indicator"),
    RadPropertyKey(TABLE_NAME, "PalletIndicatorId"),
    Required(ErrorMessage:="Pallet Indicator is required"),
    UIHint("DDLPalletIndicators"),
    RadListFilter(True, 0)>
    Public Property PalletIndicatorId() As System.Int32
        Get
            ' The column default is -1, so on a fresh row this reads -1 until a pallet indicator
            ' is chosen; ValidateRecord rejects both -1 and 0.
            Return mDataRow.Item("PalletIndicatorId")
        End Get
        Set(ByVal Value As System.Int32)
            mDataRow.Item("PalletIndicatorId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same caching rules as TemplatePackJob. Because PalletIndicatorId starts at -1,
    ''' reading this on a new record resets the cached object with AddNew instead of querying the
    ''' database.
    ''' </summary>
    Public ReadOnly Property PalletIndicator() As PalletIndicator
        Get
            If _palletIndicator Is Nothing Then
                _palletIndicator = New PalletIndicator(mSysArgs, mDbTransaction)
                _palletIndicator.AddNew()
            End If
            With _palletIndicator
                If CInt(.ID) <> PalletIndicatorId Then
                    If PalletIndicatorId = -1 Then
                        .AddNew()
                    Else
                        Dim iResult As IMethodResult = .OpenRecord(PalletIndicatorId)
                        If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletIndicator = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
                Return _palletIndicator
            End With
        End Get
    End Property

    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' #12:00:00 AM# is the default Date value, so assigning Nothing or an unset date
            ' stores Constants.EmptyDateValue instead.
            If Value = #12:00:00 AM# Then Value = Constants.EmptyDateValue
            ' Any date other than the empty value marks the object deleted, and assigning the
            ' empty value clears that mark; ReActivateRecord relies on this.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns Nothing, the default Date, while the column is DBNull. AddNew sets the
            ' value, but a row filled in some other way may still be DBNull.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return Nothing Else Return mDataRow.Item("CreatedDateTime")
        End Get
    End Property

    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The stamp is Nothing on a new row. It is filled from the output parameter after each
            ' successful save and is sent back with the next update for the concurrency match.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing Else Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces mDataRow with a new row from CreateDataRow, discarding whatever record this
    ''' instance held. The insert statement does not send CreatedDateTime and the save reads back
    ''' only the id and stamp, so this local clock value stays in memory until the record is
    ''' reopened.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field except the id and marks the object new with OldId 0, so the next save
    ''' inserts a copy instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow.Item("TemplatePackJobPalletIndicatorId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value answers False without a query. Anything else becomes an Id equals filter
    ''' handed to the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                Return RecordExists(filterArgs)
            End With
        End If
    End Function

    ''' <summary>
    ''' Builds a throwaway instance only to obtain a new row from its table, then passes the
    ''' caller's row, that row and the FieldNames column list to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim datTable As New TemplatePackJobPalletIndicator(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, datTable.mDataTable.NewRow, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 fails at once without touching the database, and CInt throws on a value that
    ''' cannot convert to an integer. Otherwise the record is loaded through an Id equals filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                Return OpenRecordByFilterArguments(filterArgs)
            End With
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' WinForm and WebAPI clients hand the whole save to DalvaVanProvider. Validation, the
    ''' concurrency check and auditing below run only on the other client types.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The insert or update action is fixed before saving, because mbIsNew becomes False once
        ' an insert succeeds and the broadcast must still report an insert.
        Dim rResult As IMethodResult = New MethodResult
        Dim iSoftAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            iSoftAction = IObjectEvents.zalbeRexAction.InsertAction
        Else
            iSoftAction = IObjectEvents.zalbeRexAction.UpdateAction
        End If


        ' On these client types the provider's True or False becomes Success or Abort, and its
        ' error text lands in ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebAPI
                Dim rResultData = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rResultData.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(iSoftAction, Me.ID)
                    End If
                    rResultData.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rResultData.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return rResultData

            Case Else
                ' Reset on every attempt, so it is True only when the latest save found the record
                ' already changed by someone else.
                ReOpenRequired = False

                'first check for any validation errors.
                Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
                'also validate against the database
                ValidateRecordUsingDatabase(validationErrors)
                ' Validation errors take precedence. A record with no pending changes returns
                ' Success without running any SQL.
                If validationErrors.Count > 0 Then
                    Return New MethodResult(validationErrors)
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        Dim cmdSave As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Zero affected rows means the UPDATE found no row with both this id and
                        ' this stamp, because another save came first. The caller gets
                        ' SaveResultRecordHasChanged, and ReOpenRequired tells it to reload before
                        ' trying again.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdSave) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.SaveResultRecordHasChanged)
                        Else
                            ' The identity comes from SCOPE_IDENTITY in the insert batch and is
                            ' read back through the ReturnId output parameter.
                            If mbIsNew Then
                                'if it is a new record then fetch the autoincrement value
                                mDataRow.Item("TemplatePackJobPalletIndicatorId") = CInt(mDb.GetParameterValue(cmdSave, "ReturnId"))
                            End If
                            ' The refreshed stamp must be stored; otherwise the next update's
                            ' WHERE clause would compare against the old stamp and affect no rows.
                            If "ConcurTimeStamp".Length > 0 Then
                                'get the ConcurTimeStamp field from SqlParameter "ConcurTimeStamp"
                                mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(cmdSave, "ConcurTimeStamp")
                            End If
                            ' The audit is written before AcceptChanges, while the row still holds
                            ' its pending changes.
                            SaveRecordAudit(iSoftAction)
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then
                                Broadcast(iSoftAction, Me.ID)
                            End If
                            ' OldId follows the saved id because the next update targets @WhereId,
                            ' which is taken from OldId rather than from ID.
                            OldId = Me.ID
                            mbIsNew = False
                            rResult.Result = IMethodResult.MethodResultStatus.Success
                        End If
                    Catch ex As Exception
                        ' Any exception, database errors included, comes back as a failed result
                        ' rather than being rethrown.
                        rResult = New MethodResult("Error Saving Template Pack Job Pallet Indicator", ex)
                    End Try
                    Return rResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' Syncs the link rows of one parent job with a checked list. Each checked pallet indicator id
    ''' gets a row if none exists, and each unchecked id has its row deleted. Example: parent 5 with
    ''' checked {3, 7} and unchecked {9}, where (5,3) already exists, inserts only (5,7) and deletes
    ''' (5,9) if present. Work stops at the first failed save or delete, and pairs handled before it
    ''' stay as they are.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebAPI
                Dim rResultData As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rResultData.ErrorMessage) Then
                    rResultData.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rResultData.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return rResultData

            Case Else
                ' On the local path parentId is the template pack job key and every array element
                ' is a pallet indicator id; CInt throws on values that cannot convert.
                Dim iParentId As Integer = CInt(parentId)

                Dim FilterArgs As New FilterArguments
                With FilterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim iCheckedId As Integer = CInt(checkedValues(i))
                        ' The filter is cleared on each pass so the previous pair's conditions do
                        ' not carry over.
                        .ClearFilterParameters()
                        .TemplatePackJobId("=") = iParentId
                        .PalletIndicatorId("=") = iCheckedId
                        ' Matching on both keys means a pair is inserted only once. AddNew then
                        ' replaces whatever record this instance was holding before the call.
                        If Not RecordExists(FilterArgs) Then
                            'The record doesn't exist so add it
                            AddNew()
                            TemplatePackJobId = iParentId
                            PalletIndicatorId = iCheckedId

                            ' Passing False suppresses a broadcast for each inserted link row.
                            Dim iResult As IMethodResult = SaveRecord(False)
                            If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return iResult
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim iCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .TemplatePackJobId("=") = iParentId
                        .PalletIndicatorId("=") = iCheckedId

                        If RecordExists(FilterArgs) Then
                            'the record is being unchecked so delete it 
                            EnforceDelete = True   'This is a link table which deletes on the database
                            ' EnforceDelete is set on this instance and remains set after the call
                            ' returns. The delete runs without broadcasting and with warnings
                            ' ignored.
                            Dim iResult As IMethodResult = DeleteRecordsByFilterArguments(FilterArgs, False, True)
                            If iResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return iResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The insert or update command is chosen from mbIsNew while the parameters follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so the two always agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim mySaveDbCmd As DbCommand

        If mbIsNew Then
            mySaveDbCmd = CreateInsertDbCommand(myDb)
        Else
            mySaveDbCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, mySaveDbCmd, bIsInsert)
        SaveRecordDbCommandCreate = mySaveDbCmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("INSERT INTO [dbo].[TemplatePackJobPalletIndicator](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", PalletIndicatorId")
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @TemplatePackJobId")
        sSql.Append(", @PalletIndicatorId")
        sSql.Append(", @DeletedDate")
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplatePackJobPalletIndicator] WHERE TemplatePackJobPalletIndicatorId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base class. Matching both the id and ConcurTimeStamp makes the
    ''' update affect no rows if the record changed since it was read. The trailing SELECT then
    ''' loads the new stamp into the same parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("UPDATE [dbo].[TemplatePackJobPalletIndicator] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE TemplatePackJobPalletIndicatorId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplatePackJobPalletIndicator] WHERE TemplatePackJobPalletIndicatorId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId comes from OldId, the id the record was loaded or last saved under, so a changed
        ' ID in memory does not retarget the update.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        CreateUpdateDbCommand = myDbCommand
    End Function

    ''' <summary>
    ''' Adds the three column values, the stamp and the ReturnId output. The stamp parameter is
    ''' added through SqlCommand directly, so DirectCast throws unless the Database hands out SQL
    ''' Server commands.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "TemplatePackJobId", DbType.Int32, Me.TemplatePackJobId)
        myDb.AddInParameter(myDbCommand, "PalletIndicatorId", DbType.Int32, Me.PalletIndicatorId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        Dim param As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp only comes back. On update it carries the held value into the WHERE
        ' clause and comes back refreshed.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    'Validation
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Only field checks that need no database run here. An empty list means the record is
        ' valid, and SaveRecord then adds the database check.
        Dim validationErrors As New List(Of IValidateRecordResult)
        ' Zero counts as "not chosen" for both foreign keys, and so does -1 for the pallet
        ' indicator. These checks run before the database
        ' concurrency check in SaveRecord.
        If Me.TemplatePackJobId = 0 Then
            validationErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Template Pack Job must be specified."))
        End If
        If Me.PalletIndicatorId = 0 OrElse Me.PalletIndicatorId = -1 Then
            validationErrors.Add(New ValidateRecordResult("PalletIndicatorId", "Pallet Indicator must be specified."))
        End If
        Return validationErrors
    End Function

    ''' <summary>
    ''' SaveRecord calls this right after ValidateRecord and returns without saving if either adds
    ''' an error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            'no need to check uniqueness as the the timestamp test 
            'works only if we have the most recent record
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the held stamp and passes it to the filter overload, which
    ''' gives the answer.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim FilterArgs As New FilterArguments
            With FilterArgs
                .ClearFilterParameters()
                .Id("=") = Me.OldId
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
                Return IsTimeStampCurrent(FilterArgs)
            End With
        End If
    End Function

    ''' <summary>
    ''' A value equal to 0 fails at once. On the local path the record is first opened into this
    ''' instance, replacing the one it held. Then DeleteRecordOK is checked, children are removed,
    ''' and finally the delete command runs, followed by the audit and the broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where TemplatePackJobPalletIndicatorId has not been specified.")
        Else
            Dim rResult As IMethodResult

            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebAPI
                    Dim rResultData = New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rResultData.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.DeleteAction, value)
                        End If
                        rResultData.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        rResultData.Result = IMethodResult.MethodResultStatus.Abort
                    End If
                    Return rResultData

                Case Else
                    Try
                        rResult = Me.OpenRecord(value) 'value may be a clone so dont use me.Id
                        ' A record whose DeletedDate is already earlier than the server date
                        ' counts as expired and is reported as Success without another delete,
                        ' unless EnforceDelete is set.
                        If rResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success) 'This method shouldn't leave expired items

                        ElseIf rResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return rResult

                        Else
                            ' True is passed, so warnings never block this step whatever
                            ' ignoreWarnings says.
                            rResult = DeleteRecordOK(value, True)
                            If rResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return rResult
                            Else
                                ' DeleteChildren here has no child rows to clear and returns
                                ' Success.
                                rResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                                If rResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                    Return rResult
                                Else
                                    'delete this record
                                    Dim FilterArgs As New FilterArguments
                                    With FilterArgs
                                        .ClearFilterParameters()
                                        .Id("=") = value
                                        Using cmdDelete As DbCommand = CreateDeleteDbCommand(FilterArgs)
                                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDelete)
                                        End Using

                                        ' RecordIsDeleted is set after the command runs and before
                                        ' the audit is written.
                                        RecordIsDeleted = True
                                        DeleteRecordAudit()

                                        If broadCastEvents Then
                                            Broadcast(IObjectEvents.zalbeRexAction.DeleteAction, value)
                                        End If
                                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                                    End With
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        ' SQL Server error 547 gets a readable foreign key message from
                        ' CoreApplication; every other exception gets a generic message carrying
                        ' ex.Message.
                        If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                            'this is a foreign key violation from SQL Server
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else
                            Return New MethodResult("Error Deleting 'Template Pack Job Pallet Indicator' Record: " & ex.Message, ex)
                        End If
                    End Try
            End Select
        End If
    End Function

    ''' <summary>
    ''' On the local path the result starts as Failed and is checked in this order: an error message
    ''' blocks the delete, ignoreWarnings lets it through, a warning message blocks it, and
    ''' otherwise it becomes Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim rResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebAPI
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rResult.ErrorMessage, rResult.WarningMessage, ignoreWarnings) Then
                    rResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return rResult

            Case Else
                Dim sClassName As String = ClassNameAsWords
                If Len(rResult.ErrorMessage) > 0 Then
                    'error exists so can't delete.
                    Return rResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(rResult.WarningMessage) > 0 Then
                    'warning exists so can't delete unless "I take the risk" ie .IgnoreWarnings=True
                    Return rResult
                End If
                rResult.Result = IMethodResult.MethodResultStatus.Success
                Return rResult
        End Select
    End Function

    ''' <summary>
    ''' Hands the base a fresh instance built from mSysArgs only, without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TemplatePackJobPalletIndicator(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The fresh filter holds only what the FilterArguments constructor adds. Nothing is broadcast,
    ''' and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Template Pack Job Pallet Indicator", ex)

        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, the conditions the constructor added are cleared so the delete is
    ''' not limited by DeletedDate; otherwise the default condition stays.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            'If enforce delete then the filter args should not include the deleted date field
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link row of one template pack job, honouring EnforceDelete through
    ''' GetDeleteFilterArguments. DeleteRecordsByPalletIndicatorId does the same by pallet
    ''' indicator.
    ''' </summary>
    Public Function DeleteRecordsByTemplatePackJobId(ByVal value As System.Int32, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TemplatePackJobId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletIndicatorId(ByVal value As System.Int32, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletIndicatorId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Opens the record in a separate instance, leaving this object's row untouched. It clears
    ''' DeletedDate, which also resets RecordIsDeleted, and saves; a failed open or save throws
    ''' InvalidOperationException. Child reactivation gets the old deletion time less one minute, so
    ''' a record deleted at 10:30 passes 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim instanceToReActivate As New TemplatePackJobPalletIndicator(mSysArgs, mDbTransaction)
        Dim rResult As IMethodResult
        rResult = instanceToReActivate.OpenRecord(value)
        If rResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(rResult.ErrorMessage)
        End If
        'reactivate record
        Dim originalDeletedDate As Date = instanceToReActivate.DeletedDate.AddMinutes(-1)
        instanceToReActivate.DeletedDate = Constants.EmptyDateValue
        rResult = instanceToReActivate.SaveRecord()
        If rResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(rResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Empty: reactivation stops at this record.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Passes a fresh FilterArguments, so the constructor's default DeletedDate condition applies.
    ''' </summary>
    Public Function TemplatePackJobPalletIndicators() As IQueryable(Of TemplatePackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        Return TemplatePackJobPalletIndicators(filterArgs)
    End Function

    ''' <summary>
    ''' Loads all matching rows in one query and wraps each in its own instance sharing this
    ''' transaction. The IQueryable wraps an in-memory array, so further LINQ operators run in
    ''' memory, not as SQL.
    ''' </summary>
    Private Function TemplatePackJobPalletIndicators(filterArgs As IFilterArguments) As IQueryable(Of TemplatePackJobPalletIndicator)
        Dim instances = New List(Of TemplatePackJobPalletIndicator)
        Dim datTable As DataTable
        Dim sOrderBy As String = String.Empty

        Dim sSql As String = "SELECT  TemplatePackJobPalletIndicatorId, TemplatePackJobId, PalletIndicatorId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemplatePackJobPalletIndicator]"
        Using cmdSelect As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdSelect)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim instance As New TemplatePackJobPalletIndicator(mSysArgs, mDbTransaction)
            instance.OpenRecordByDataRow(row)
            instances.Add(instance)
        Next
        Return instances.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported. VB compares Nothing as equal to "", so an
    ''' unset argument also matches, and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebAPI
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim sSelect As String
                Dim sOrderBy As String
                Dim sClause As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sClause = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                'Include Where clause in Select statement
                Dim sLimitClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmdSelect As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sLimitClause, sOrderBy, sClause)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdSelect)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps link rows even when no matching TemplatePackJob exists, in which
    ''' case the caption column is null. The list is ordered by job key ascending, and any other
    ''' OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        'LIST_SQL_ORDER_BY, LIST_SQL_WHERE are ignored if the arguement filterArgs.OptionalStringArgument is set as:
        Dim sWhere As String
        Dim sOrderBy As String
        Dim sSql As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'normal lookup
                sWhere = ""
                sOrderBy = ""
                sSql = "SELECT " &
                    " [dbo].[TemplatePackJobPalletIndicator].TemplatePackJobPalletIndicatorId As [ID], " &
                    "[dbo].[TemplatePackJob].TemplatePackJobId" &
                " AS [Template Pack Job] FROM [dbo].[TemplatePackJobPalletIndicator] " &
                " LEFT OUTER JOIN [dbo].[TemplatePackJob] ON [dbo].[TemplatePackJobPalletIndicator].TemplatePackJobId = [dbo].[TemplatePackJob].TemplatePackJobId"
                sOrderBy = " ORDER BY dbo.TemplatePackJob.TemplatePackJobId ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Include Where clause in Select statement
        Dim sLimitClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, sLimitClause, sOrderBy, sWhere)
    End Function

    ''' <summary>
    ''' Starts from an empty array, lets GetMappedFieldNames supply the columns to compare, then
    ''' tests whether the row is unique in the table on those columns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        'by default you would check all fields with the except of the ID and CreatedDateTime fields
        Dim fields(-1) As String
        fields = GetMappedFieldNames(fields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' A missing filter is replaced by a new one. The INNER JOIN drops link rows whose
    ''' PalletIndicatorId has no matching PalletIndicator and adds that indicator's description as
    ''' [Pallet Indicator]. The caller's orderBySql is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New TemplatePackJobPalletIndicator.FilterArguments
        'LIST_SQL_ORDER_BY, LIST_SQL_WHERE are ignored if the arguement filterArgs.OptionalStringArgument is set as:
        Dim sSelect As String
        Dim sFromClause As String
        Dim sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'normal lookup
                sSelect = "SELECT " &
                    "[dbo].[TemplatePackJobPalletIndicator].TemplatePackJobPalletIndicatorId AS [ID], " &
                    "[dbo].[TemplatePackJobPalletIndicator].TemplatePackJobId AS [Template Pack Job], " &
                    "dbo.PalletIndicator.PalletIndicatorId, " &
                    "dbo.PalletIndicator.PalletIndicatorDescription AS [Pallet Indicator], " &
                    "[dbo].[TemplatePackJobPalletIndicator].DeletedDate AS [Deleted Date], " &
                    "[dbo].[TemplatePackJobPalletIndicator].ConcurTimeStamp AS [Concur Time Stamp] " &
                    "FROM [dbo].[TemplatePackJobPalletIndicator] " &
                    " INNER JOIN dbo.PalletIndicator ON [dbo].[TemplatePackJobPalletIndicator].[PalletIndicatorId] = dbo.PalletIndicator.[PalletIndicatorId]"
                sFromClause = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        'Include Where clause in Select statement
        Dim sLimitClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelect, sLimitClause, orderBySql, sFromClause)
    End Function

    ''' <summary>
    ''' No fetch names are defined locally, so every call outside WinForm and WebAPI throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebAPI
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' No method names are defined locally, so every call returns False with errmsg naming the
    ''' method and the type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebAPI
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
    ''' The DataSet overload follows the same rule: delegated for WinForm and WebAPI, otherwise
    ''' False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.WebAPI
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

#Region "List return functions"
    ''' <summary>
    ''' Passes Nothing as the filter, unlike TemplatePackJobPalletIndicators(), which passes a fresh
    ''' FilterArguments with its default DeletedDate condition.
    ''' </summary>
    Public Function ListAsTemplatePackJobPalletIndicators() As List(Of TemplatePackJobPalletIndicator)
        Return ListAsTemplatePackJobPalletIndicators(Nothing)
    End Function

    ''' <summary>
    ''' Runs the same query and wrapping as TemplatePackJobPalletIndicators but returns the List
    ''' itself instead of an IQueryable.
    ''' </summary>
    Private Function ListAsTemplatePackJobPalletIndicators(filterArgs As IFilterArguments) As List(Of TemplatePackJobPalletIndicator)
        Dim instances = New List(Of TemplatePackJobPalletIndicator)
        Dim datTable As DataTable
        Dim sOrderBy As String = String.Empty

        Dim sSql As String = "SELECT  TemplatePackJobPalletIndicatorId, TemplatePackJobId, PalletIndicatorId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemplatePackJobPalletIndicator]"
        Using cmdSelect As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdSelect)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim instance As New TemplatePackJobPalletIndicator(mSysArgs, mDbTransaction)
            instance.OpenRecordByDataRow(row)
            instances.Add(instance)
        Next
        Return instances
    End Function

    ''' <summary>
    ''' Rows come from the base FetchListWithProperties for the named properties, and each one is
    ''' wrapped in its own instance sharing this transaction.
    ''' </summary>
    Public Function ListAsTemplatePackJobPalletIndicatorsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of TemplatePackJobPalletIndicator)
        Dim instances = New List(Of TemplatePackJobPalletIndicator)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each row As DataRow In datTable.Rows
            Dim instance As New TemplatePackJobPalletIndicator(mSysArgs, mDbTransaction)
            instance.OpenRecordByDataRow(row)
            instances.Add(instance)
        Next
        Return instances
    End Function

    'Fetch By Field
    Public Function TemplatePackJobPalletIndicatorsByTemplatePackJobId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJobPalletIndicator)
        ' Each ByX lookup pairs an equality condition on its key with DeletedDate >= the given
        ' cut-off, so only rows whose deletion date is at or after that cut-off come back. The
        ' lookups differ only in the result shape the filter is passed to.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId("=") = value
        Return TemplatePackJobPalletIndicators(filterArgs)
    End Function
    Public Function ListAsDataTableByTemplatePackJobId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTemplatePackJobPalletIndicatorsByTemplatePackJobId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId("=") = value
        Return ListAsTemplatePackJobPalletIndicators(filterArgs)
    End Function
    Public Function FetchListForComboControlByTemplatePackJobId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function TemplatePackJobPalletIndicatorsByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return TemplatePackJobPalletIndicators(filterArgs)
    End Function
    Public Function ListAsDataTableByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTemplatePackJobPalletIndicatorsByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return ListAsTemplatePackJobPalletIndicators(filterArgs)
    End Function
    Public Function FetchListForComboControlByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function TemplatePackJobPalletIndicatorsByDeletedDate(ByVal value As Date) As IQueryable(Of TemplatePackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return TemplatePackJobPalletIndicators(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTemplatePackJobPalletIndicatorsByDeletedDate(ByVal value As Date) As List(Of TemplatePackJobPalletIndicator)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsTemplatePackJobPalletIndicators(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "RecordCounts"
    'RecordCount by Field
    Public Function RecordCountByTemplatePackJobId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts use the same DeletedDate cut-off and key condition as the matching ByX lookups.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPalletIndicatorId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletIndicatorId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "New Functions"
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

    ''' <summary>
    ''' Sets the caption used in the error messages and turns on the base class's DeletedDate
    ''' handling for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = "Template Pack Job Pallet Indicator"

        UsesDeletedDate = True

    End Sub
#End Region

#Region "SQL"
    ''' <summary>
    ''' The column list and its order match FieldNames.OpenRecordSelect and the columns built in
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  TemplatePackJobPalletIndicatorId, TemplatePackJobId, PalletIndicatorId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemplatePackJobPalletIndicator]"
    End Function

    '[TemplatePackJobPalletIndicatorId(identity)] [int] IDENTITY(1,1) NOT NULL
    ',[TemplatePackJobId(ref:TemplatePackJob.TemplatePackJobId)] [int] NOT NULL
    ',[PalletIndicatorId] [int] NOT NULL
    ',[DeletedDate] [datetime] NOT NULL
    ',[CreatedDateTime] [datetime] NOT NULL
    ',[ConcurTimeStamp] [timestamp] NOT NULL

#End Region

#Region "RecordData"
    ''' <summary>
    ''' The getter copies mDataRow into a dictionary. The setter creates the row if needed, copies
    ''' the dictionary in, then re-derives state: OldId from the id, mbIsNew when the id is 0, and
    ''' RecordIsDeleted when DeletedDate differs from the empty value.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            'convert mDataRow to class
            OldId = Me.ID
            mbIsNew = CInt(mDataRow.Item("TemplatePackJobPalletIndicatorId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region

#Region "mDataTable"
    ''' <summary>
    ''' Create mDataTable and its columns. 
    ''' Class level variables are also set to None and Zero. 
    ''' This is because AddNew adds None and zero in Class variables by default using Constants.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            'NOTE: Where mDataTable has a date field, ensure it is set to Constants.EmptyDateValue to avoid overflow in MergeBatchUpdates
            Dim myColumn As DataColumn

            'CLASS:TemplatePackJobPalletIndicator PROPERTY:TemplatePackJobPalletIndicatorId type=System.Int32
            myColumn = New DataColumn("TemplatePackJobPalletIndicatorId", GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)
            'CLASS:TemplatePackJobPalletIndicator PROPERTY:TemplatePackJobId type=System.Int32
            myColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)
            'CLASS:TemplatePackJobPalletIndicator PROPERTY:PalletIndicatorId type=System.Int32
            myColumn = New DataColumn("PalletIndicatorId", GetType(Integer))
            ' -1 marks that no pallet indicator has been chosen; the PalletIndicator property and
            ' ValidateRecord both test for it.
            myColumn.DefaultValue = -1
            .Columns.Add(myColumn)
            'CLASS:TemplatePackJobPalletIndicator PROPERTY:DeletedDate type=System.DateTime
            myColumn = New DataColumn("DeletedDate", GetType(Date))
            myColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myColumn)
            'CLASS:TemplatePackJobPalletIndicator PROPERTY:CreatedDateTime type=System.DateTime
            myColumn = New DataColumn("CreatedDateTime", GetType(Date))
            ' No default is set, so CreatedDateTime stays DBNull until AddNew fills it.
            .Columns.Add(myColumn)
            'CLASS:TemplatePackJobPalletIndicator PROPERTY:ConcurTimeStamp type=System.Byte()
            myColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            myColumn.DefaultValue = Nothing
            .Columns.Add(myColumn)
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Returns the pallet indicator ids linked to one template pack job, read from a data reader
    ''' with no transaction. The filter carries the constructor's default DeletedDate condition, and
    ''' the job key is set with the default = operator.
    ''' </summary>
    Public Shared Function LoadTemplatePackjobPalletIndicators(sysArgs As ISystemArguments, packjobId As Integer) As List(Of Integer)
        Dim palletIndicatorIds As New List(Of Integer)

        Dim sw As New TemplatePackJobPalletIndicator(sysArgs)
        Dim filterargs As New TemplatePackJobPalletIndicator.FilterArguments
        filterargs.TemplatePackJobId = packjobId

        Dim selectstr As String = "SELECT TemplatePackJobPalletIndicator.PalletIndicatorId
                FROM dbo.TemplatePackJobPalletIndicator "
        Dim clause As String = ""

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterargs)
        Using myCmd As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs.Db, Nothing, filterargs, selectstr, whereClause, "", clause)

            Using reader As DbDataReader = Torvovia.Core.Data.ExecuteReader(sysArgs, Nothing, myCmd)
                While reader.Read
                    palletIndicatorIds.Add(reader.GetInt32(reader.GetOrdinal("PalletIndicatorId")))
                End While
            End Using
        End Using

        Return palletIndicatorIds
    End Function
    ''' <summary>
    ''' Replaces the whole set for one job. All existing rows are first deleted with EnforceDelete
    ''' and warnings ignored, then one row is inserted per id in list order. The For Each converts
    ''' each element to Integer, so a non-numeric element throws. The first failed delete or save is
    ''' returned, and ids saved before it stay saved.
    ''' </summary>
    Public Shared Function UpdateTemplatePackjobPalletIndicators(sysArgs As ISystemArguments, packjobId As Integer, indicatorIds As List(Of Object)) As IMethodResult
        Dim packjobpri As New TemplatePackJobPalletIndicator(sysArgs)
        'delete any existing records
        packjobpri.EnforceDelete = True
        Dim rResult As IMethodResult = packjobpri.DeleteRecordsByTemplatePackJobId(packjobId, False, True)
        If rResult.Result <> IMethodResult.MethodResultStatus.Success Then Return rResult

        For Each indicatorId As Integer In indicatorIds
            packjobpri.AddNew()
            packjobpri.TemplatePackJobId = packjobId
            packjobpri.PalletIndicatorId = indicatorId
            rResult = packjobpri.SaveRecord()
            If rResult.Result <> IMethodResult.MethodResultStatus.Success Then Return rResult
        Next
        packjobpri = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#Region "FilterArguments"
    ''' <summary>
    ''' Each property getter returns the current condition's value, or the stated default when none
    ''' is set. Each setter adds a condition with the given operator, = unless another is passed;
    ''' for example, Id("&gt;") = 10 asks for ids above 10.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TemplatePackJobPalletIndicatorId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "TemplatePackJobPalletIndicatorId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property TemplatePackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletIndicatorId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PalletIndicatorId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", #12:00:00 AM#)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Limits DeletedDate to the span between the two bounds; CreatedDateTimeRangeSet does the
        ''' same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", #12:00:00 AM#)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new filter starts with the default DeletedDate condition; ClearFilterParameters is
        ''' how the code above drops it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region

#Region "FieldNames"
    ''' <summary>
    ''' Column name constants. ToArray lists the six columns in table order and feeds GetFieldNames
    ''' and InitDataRow, so a new column must be added here as well as in mDataTableInit.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "TemplatePackJobPalletIndicatorId"
        Public Const TemplatePackJobPalletIndicatorId As String = "TemplatePackJobPalletIndicatorId"
        Public Const TemplatePackJobId As String = "TemplatePackJobId"
        Public Const PalletIndicatorId As String = "PalletIndicatorId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  TemplatePackJobPalletIndicatorId, TemplatePackJobId, PalletIndicatorId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TemplatePackJobPalletIndicator]"

        Public Shared Function ToArray() As String()
            Return New String() {"TemplatePackJobPalletIndicatorId", "TemplatePackJobId", PalletIndicatorId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
#End Region


End Class
