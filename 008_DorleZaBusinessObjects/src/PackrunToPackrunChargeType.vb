' Maps one row of the PackrunToPackrunChargeType table onto a business object whose values live in
' a single DataRow, mDataRow, shaped by mDataTableInit; each row links one packrun to one packrun
' charge type. For ClientServer and Web clients, saves, deletes, lists and generic operations go
' to mSysArgs.DalvaVanProvider. For other clients the class builds its own SQL and runs it through
' base helpers on mDb and mDbTransaction. Saving validates, checks ConcurTimeStamp, runs an INSERT
' or a timestamp-guarded UPDATE, then copies the new key and timestamp back into the row. OldId
' must track the saved key, because the UPDATE and the timestamp check both find the row by it.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports System.Text
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization

''' <summary>
''' The DataContract attribute marks the class for data-contract serialization. Row storage
''' (mDataRow, mDataTable), the state flags and the query helpers used below come from
''' BaseBusinessClass.
''' </summary>
<DataContract()> Public Class PackrunToPackrunChargeType

    Inherits BaseBusinessClass

    ''' <summary>
    ''' The PackrunId column is named through this constant in the SQL, the parameters, the filters
    ''' and the data table. Changing it renames all of those at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackrunId"
    Public Const ClassNameToText As String = "Packrun To Packrun Charge Type"
    ''' <summary>
    ''' FilterArguments passes this bracketed, schema-qualified name with each column, so every
    ''' filter condition is tied to this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackrunToPackrunChargeType]"
    ''' <summary>
    ''' Caches for the lazy Packrun and PackrunChargeType properties. They are not reset when a
    ''' foreign key changes; instead each read compares the cached ID with the current key.
    ''' </summary>
    Private _packrun As Packrun
    Private _packrunChargeType As PackrunChargeType
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase attaches this message to the ConcurTimeStamp field when the
    ''' stored timestamp no longer matches the one held in the row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by ListAsDataTable. There is no join, so the [Packrun] column holds the numeric
    ''' PackrunId, not a description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunToPackrunChargeTypeId, PackrunId As [Packrun] FROM [dbo].[PackrunToPackrunChargeType]"
    ''' <summary>
    ''' Appended after the WHERE text built from the filters, so the plain list is sorted by the
    ''' numeric packrun id.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunId"


    ''' <summary>
    ''' Lets base code create this class's nested FilterArguments, whose constructor already adds
    ''' the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. ID maps to the
    ''' primary key and each other listed name maps to itself. Any other property, such as Packrun
    ''' or RecordData, throws NotSupportedException, so a new filterable property must also be added
    ''' here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "PackrunToPackrunChargeTypeId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PackrunChargeTypeId" : Return "PackrunChargeTypeId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built from PackrunId alone, so a record with PackrunId 42 describes itself as "42". The
    ''' separator check runs on an empty builder and adds nothing.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PackrunId.ToString)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PackrunToPackrunChargeTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackrunToPackrunChargeTypeId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter reads a DBNull key as 0. The setter writes DBNull for Nothing or DBNull, so a
    ''' cleared key still reads back as 0.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PackrunToPackrunChargeTypeId")) Then
                Return 0
            Else
                Return mDataRow("PackrunToPackrunChargeTypeId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PackrunToPackrunChargeTypeId") = DBNull.Value
            Else
                mDataRow("PackrunToPackrunChargeTypeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to Packrun, stored in the PackrunId column. The attributes give UI code the
    ''' required rule, list filtering and the DDLPackruns drop-down. The getter narrows the row
    ''' value to Int32.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "PackrunId"), Required(ErrorMessage:="Packrun is required"),
    RadListFilter(True, 0), UIHint("DDLPackruns"), DisplayName("Packrun")>
    Public Property PackrunId() As Int32
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Int32)
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the related Packrun into a cached instance that shares this object's system
    ''' arguments and transaction. On first use it starts as a blank new record. It is reloaded only
    ''' when its ID differs from PackrunId: -1, the column default, resets it with AddNew, and any
    ''' other value opens that record.
    ''' </summary>
    Public ReadOnly Property Packrun() As Packrun
        Get
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                ' Example: the cache holds packrun 5 and PackrunId is now 8. Since 5 <> 8, record
                ' 8 is opened. When the two match, no database call is made.
                If CInt(.ID) <> PackrunId Then
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim istatus As IMethodResult
                        istatus = .OpenRecord(PackrunId)
                        If istatus.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts over
                            ' instead of returning an object whose open failed.
                            _packrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & istatus.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    ''' <summary>
    ''' Second foreign key, to PackrunChargeType. It follows the same attribute pattern as
    ''' PackrunId, with the DDLPackrunChargeTypes drop-down.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "PackrunChargeTypeId"), Required(ErrorMessage:="Packrun Charge Type is required"),
    RadListFilter(True, 0), UIHint("DDLPackrunChargeTypes"), DisplayName("Packrun Charge Type")>
    Public Property PackrunChargeTypeId() As Int32
        Get
            Return mDataRow.Item("PackrunChargeTypeId")
        End Get
        Set(ByVal value As Int32)
            mDataRow.Item("PackrunChargeTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same cached, lazy load as Packrun, keyed on PackrunChargeTypeId. A key of -1 gives a blank
    ''' new PackrunChargeType; a failed open clears the cache and throws ApplicationException with
    ''' the open's error message.
    ''' </summary>
    Public ReadOnly Property PackrunChargeType() As PackrunChargeType
        Get
            If _packrunChargeType Is Nothing Then
                _packrunChargeType = New PackrunChargeType(mSysArgs, mDbTransaction)
                _packrunChargeType.AddNew()
            End If
            With _packrunChargeType
                If CInt(.ID) <> PackrunChargeTypeId Then
                    If PackrunChargeTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim istatus As IMethodResult
                        istatus = .OpenRecord(PackrunChargeTypeId)
                        If istatus.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packrunChargeType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & istatus.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunChargeType
        End Get
    End Property

    ''' <summary>
    ''' Soft-delete marker: Constants.EmptyDateValue means the record is live, and any other date
    ''' means it is deleted.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue, the value of an unset Date, is stored as the empty value. So
            ' assigning Nothing reactivates the record rather than writing MinValue.
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is recomputed on every assignment. A real date marks the record
            ' deleted; EmptyDateValue marks it live.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew sets it, and loaded rows carry it. The column has no default, so a
    ''' row that never received a value reads as Nothing, the zero Date.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Created Date Time")>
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
    ''' Row-version value for optimistic concurrency. The UPDATE matches on it, and SaveRecord
    ''' stores the fresh value the database returns after each insert or update.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput"),
     DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


    ''' <summary>
    ''' Starts a blank record. CreateDataRow supplies a fresh row carrying the defaults from
    ''' mDataTableInit: key 0 and both foreign keys -1. OldId 0 and mbIsNew mark it for INSERT.
    ''' CreatedDateTime is stamped with local time but is not in CreateInsertDbCommand's column
    ''' list.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Field values stay, the key becomes 0 and
    ''' mbIsNew is set, so the next SaveRecord inserts a new row. The old ConcurTimeStamp does not
    ''' matter then, because the insert binds that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item("PackrunToPackrunChargeTypeId") = 0
    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull key returns False without a query. Otherwise a FilterArguments is cleared, given
    ''' the Id and passed to the filter overload.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim loc_TAArgs As New FilterArguments
            With loc_TAArgs
                .ClearFilterParameters()
                .Id = value
            End With
            Return RecordExists(loc_TAArgs)
        End If
    End Function

    ''' <summary>
    ''' A fresh instance is created only to get an empty row with this class's columns. The base
    ''' overload then fills the caller's row over the names in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim datTable As DataTable
        datTable = New PackrunToPackrunChargeType(mSysArgs, mDbTransaction).mDataTable
        InitDataRow(dataRow, datTable.NewRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Fixes the base lookup's result type to Integer.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' The same six columns, in the same order, as the SELECT statements in this class.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function


    ''' <summary>
    ''' CInt turns Nothing into 0, so both 0 and Nothing return Invalid without touching the
    ''' database. Any other value becomes an Id filter for OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        End If
        Dim loc_TAArgs As New FilterArguments
        With loc_TAArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(loc_TAArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Persists the row. For ClientServer and Web clients the provider does the whole save, and the
    ''' local validation and SQL below never run. The Insert or Update action is fixed from mbIsNew
    ''' before anything else, so the broadcast and the audit both name the kind of write that was
    ''' attempted.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim iSR As IMethodResult = New MethodResult
        Dim iserviceAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            iserviceAction = IObjectEvents.zalbeRexAction.Insert
        Else
            iserviceAction = IObjectEvents.zalbeRexAction.Update
        End If
        Dim Errors As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Web
                Dim MRSaveRecord As New MethodResult
                ' The provider fills MRSaveRecord's error message directly. On failure the result
                ' is NotSaved and nothing is broadcast.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, MRSaveRecord.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(iserviceAction, ID)
                    MRSaveRecord.Result = IMethodResult.MethodResultStatus.Success
                Else
                    MRSaveRecord.Result = IMethodResult.MethodResultStatus.NotSaved
                End If
                Return MRSaveRecord
        End Select

        ' Reset at the start of every local save, so it stays True only after a save that hit a
        ' concurrency conflict.
        ReOpenRequired = False
        Errors = ValidateRecord()
        ValidateRecordUsingDatabase(Errors)
        ' Validation errors, including a stale timestamp, stop the save before any SQL. An
        ' unchanged row returns Success without a command and leaves OldId, mbIsNew and the
        ' timestamp as they were.
        If Errors.Count > 0 Then
            Return New MethodResult(Errors)
        ElseIf Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        Try
            Dim Cmd As DbCommand
            Cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows means the UPDATE's key and timestamp no longer matched a stored row.
            ' ReOpenRequired tells the caller to reload before trying again.
            Dim RowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, Cmd)
            If RowsAffected = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyIssue)
            End If
            ' After an insert, the identity from SCOPE_IDENTITY becomes the key. It must be copied
            ' here, before OldId is set below.
            If mbIsNew Then mDataRow("PackrunToPackrunChargeTypeId") = CInt(mDb.GetParameterValue(Cmd, "ReturnId"))
            ' The literal is never empty, so the server's new timestamp is always copied back.
            ' Without it, the next UPDATE would match no row and report a concurrency issue.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(Cmd, "ConcurTimeStamp")
            SaveRecordAudit(iserviceAction)
            ' Runs after the audit and marks the current values as the row's accepted baseline.
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(iserviceAction, ID)
            ' OldId must equal the saved key, because CreateUpdateDbCommand and IsTimeStampCurrent
            ' find the row by it. Example: an insert that returns 57 sets ID and OldId to 57 and
            ' mbIsNew to False, so the next save is an UPDATE of row 57.
            OldId = ID
            mbIsNew = False
            iSR.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' A failure while building or running the command, or while auditing, is returned as a
            ' MethodResult rather than thrown. In that case the statements after the failure in
            ' the Try block do not run, so mbIsNew and OldId keep their earlier values.
            iSR = New MethodResult("Error Saving Packrun To Packrun Charge Type", ex)
        End Try
        Return iSR
    End Function

    ''' <summary>
    ''' Syncs one parent packrun's links with a checked list. parentId is the PackrunId, each
    ''' checked value is a PackrunChargeTypeId to link, and each unchecked value is one to unlink.
    ''' ClientServer and Web clients hand the whole operation to the provider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String,
                                                  parentId As Object, checkedValues As Object(), unCheckedValues As Object(),
                                                  optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Web
                Dim MRSaveData As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, MRSaveData.ErrorMessage) Then
                    MRSaveData.Result = IMethodResult.MethodResultStatus.Success
                Else
                    MRSaveData.Result = IMethodResult.MethodResultStatus.NotSaved
                End If
                Return MRSaveData
        End Select

        Dim parentRecordId As Integer = CInt(parentId)

        Dim loc_CheckedArgs As FilterArguments
        loc_CheckedArgs = New FilterArguments
        With loc_CheckedArgs
            ' Example: parent 7 with checked values {3, 5}. Pairs (7,3) and (7,5) are inserted
            ' only when no matching row is found, so existing links are not duplicated. Each
            ' insert goes through AddNew on this object, replacing whatever record it held, and
            ' saves without broadcasting. The first failure is returned at once; earlier inserts
            ' are not undone here.
            For intCount As Integer = 0 To checkedValues.Length - 1
                Dim loc_Id As Integer = CInt(checkedValues(intCount))
                .ClearFilterParameters()
                .PackrunId = parentRecordId
                .PackrunChargeTypeId = loc_Id
                If Not RecordExists(loc_CheckedArgs) Then
                    AddNew()
                    PackrunId = parentRecordId
                    PackrunChargeTypeId = loc_Id
                    Dim methodResult As IMethodResult = SaveRecord(False)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult
                End If
            Next
            ' Unchecked values delete their pair when one exists; for example, unchecked {9}
            ' removes (7,9). EnforceDelete is set True for these deletes and is not reset, so
            ' later deletes on this object still run with it.
            For intCount As Integer = 0 To unCheckedValues.Length - 1
                Dim loc_Id As Integer = CInt(unCheckedValues(intCount))
                .ClearFilterParameters()
                .PackrunId = parentRecordId
                .PackrunChargeTypeId = loc_Id
                If RecordExists(loc_CheckedArgs) Then
                    EnforceDelete = True
                    Dim methodResult As IMethodResult = DeleteRecordsByFilterArguments(loc_CheckedArgs, False, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult
                End If
            Next
        End With
        ' Reached only after both loops complete. Empty arrays fall straight through to this
        ' Success.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' mbIsNew chooses between INSERT and UPDATE, while bIsInsert sets the timestamp parameter's
    ''' direction. SaveRecord passes mbIsNew for both, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Inserts the three writable columns; the key, CreatedDateTime and ConcurTimeStamp are left to
    ''' the database. The trailing SELECT returns the new identity and its server-generated
    ''' timestamp through output parameters in the same round trip.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[PackrunToPackrunChargeType](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PackrunChargeTypeId")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @PackrunId")
        sb.Append(", @PackrunChargeTypeId")
        sb.Append(", @DeletedDate")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunToPackrunChargeType] WHERE PackrunToPackrunChargeTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    ''' <summary>
    ''' The WHERE needs both the loaded key and the held timestamp. A row changed in the meantime
    ''' therefore matches nothing, and SaveRecord sees zero rows. The base SaveRecordUpdateSQLGet
    ''' supplies the SET list, and the trailing SELECT reads the new timestamp back.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[PackrunToPackrunChargeType] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE PackrunToPackrunChargeTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunToPackrunChargeType] WHERE PackrunToPackrunChargeTypeId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId is bound to OldId, not ID, so the row is found by the key it was loaded or saved
        ' with.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Binds the three written columns plus the output parameters the SQL assigns. The cast to
    ''' SqlCommand requires a SQL Server command. ConcurTimeStamp is output-only on insert; on
    ''' update it is input-output, carrying the held value in and the new value out.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "PackrunChargeTypeId", DbType.Int32, PackrunChargeTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        Dim ConcurenceTimeStampParameter As SqlParameter
        ConcurenceTimeStampParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ConcurenceTimeStampParameter.Direction = ParameterDirection.Output
        Else
            ConcurenceTimeStampParameter.Direction = ParameterDirection.InputOutput
            ConcurenceTimeStampParameter.Value = ConcurTimeStamp
        End If
        ' Added for both commands, because both trailing SELECTs assign @ReturnId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only zero counts as missing. For example, PackrunId 0 with PackrunChargeTypeId 4 yields a
    ''' single error, on PackrunId.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim returnValue As New List(Of IValidateRecordResult)
        If PackrunId = 0 Then _
         returnValue.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun must be specified."))
        If PackrunChargeTypeId = 0 Then _
         returnValue.Add(New ValidateRecordResult("PackrunChargeTypeId", "Packrun Charge Type must be specified."))
        Return returnValue
    End Function

    ''' <summary>
    ''' Adds a concurrency error when the held timestamp is no longer current, so a stale save fails
    ''' in validation before any SQL runs.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The literal guard never returns early, because the literal is not empty. The base overload
    ''' checks the row found by OldId against the held ConcurTimeStamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim loc_TAArgs As New FilterArguments
        With loc_TAArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(loc_TAArgs)
    End Function

    ''' <summary>
    ''' Equals also compares the type, so only a boxed Integer 0 is rejected here. ClientServer and
    ''' Web clients delegate to the provider. Locally the record is opened, checked by
    ''' DeleteRecordOK with warnings ignored, its children handled, and its row removed with
    ''' CreateDeleteDbCommand before the audit and the broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean,
                                           ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then _
        Return New MethodResult(IMethodResult.MethodResultStatus.Invalid,
                                "Unable to delete " & ClassNameAsWords & " & record where PackrunToPackrunChargeTypeId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Web
                Dim MRDeleteRecord As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, MRDeleteRecord.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    MRDeleteRecord.Result = IMethodResult.MethodResultStatus.Success
                Else
                    MRDeleteRecord.Result = IMethodResult.MethodResultStatus.NotSaved
                End If
                Return MRDeleteRecord
        End Select

        Dim iStatus As IMethodResult
        Try
            iStatus = OpenRecord(value)
            '1555 - don't allow delete if already soft deleted, after the end of the running window
            If iStatus.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If iStatus.Result <> IMethodResult.MethodResultStatus.Success Then Return iStatus
            iStatus = DeleteRecordOK(value, True)
            If iStatus.Result <> IMethodResult.MethodResultStatus.Success Then Return iStatus
            ' DeleteChildren in this class only returns Success. The call still runs before the
            ' row delete, keeping children-first order.
            iStatus = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If iStatus.Result <> IMethodResult.MethodResultStatus.Success Then Return iStatus


            Dim loc_TAArgs As New FilterArguments
            With loc_TAArgs
                .ClearFilterParameters()
                .Id = value
            End With
            Using Cmd As DbCommand = CreateDeleteDbCommand(loc_TAArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, Cmd)
            End Using
            ' These steps run after any delete command that completes without an exception.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' SQL Server error 547 is a constraint violation. CoreApplication turns it into a
            ' foreign-key message; other errors keep their raw text.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Packrun To Packrun Charge Type' Record: " & ex.Message, ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' For ClientServer and Web clients, the provider fills the error and warning messages. Locally
    ''' nothing fills them, so the result depends on MR's starting messages. An error returns
    ''' Invalid. Otherwise ignoreWarnings returns Success, a warning returns MR still marked
    ''' Invalid, and no message at all returns Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim MR As New MethodResult(IMethodResult.MethodResultStatus.Invalid)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, MR.ErrorMessage, MR.WarningMessage, ignoreWarnings) Then
                    MR.Result = IMethodResult.MethodResultStatus.Success
                Else
                    MR.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return MR
        End Select

        Dim loc_ClassName As String
        loc_ClassName = ClassNameAsWords

        If Len(MR.ErrorMessage) > 0 Then
            Return MR
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        ElseIf Len(MR.WarningMessage) > 0 Then
            Return MR
        Else
            MR.Result = IMethodResult.MethodResultStatus.Success
            Return MR
        End If
    End Function

    ''' <summary>
    ''' Passes a new instance built with mSysArgs only, so the base routine works through an object
    ''' that does not hold this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PackrunToPackrunChargeType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A fresh FilterArguments, so the only condition is the default deleted-date parameter its
    ''' constructor adds. No events are broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim loc_TAArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(loc_TAArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packrun To Packrun Charge Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' Normal deletes keep the constructor's default deleted-date parameter. With EnforceDelete
    ''' set, the parameters are cleared before the caller adds its own column filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim loc_FilterArgs As New FilterArguments
        If EnforceDelete Then loc_FilterArgs.ClearFilterParameters()

        Return loc_FilterArgs
    End Function

    ''' <summary>
    ''' Deletes the links of one packrun, using GetDeleteFilterArguments plus a PackrunId equality
    ''' filter.
    ''' </summary>
    Public Function DeleteRecordsByPackrunId(value As Int32, bBroadCastEvents As Boolean,
                 bIgnoreWarnings As Boolean) As IMethodResult
        Dim loc_FilterArgs As FilterArguments = GetDeleteFilterArguments()
        loc_FilterArgs.PackrunId = value
        Return DeleteRecordsByFilterArguments(loc_FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByPackrunId, keyed on PackrunChargeTypeId.
    ''' </summary>
    Public Function DeleteRecordsByPackrunChargeTypeId(value As Int32, bBroadCastEvents As Boolean,
                 bIgnoreWarnings As Boolean) As IMethodResult
        Dim loc_FilterArgs As FilterArguments = GetDeleteFilterArguments()
        loc_FilterArgs.PackrunChargeTypeId = value
        Return DeleteRecordsByFilterArguments(loc_FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate instance: it is opened, its DeletedDate cleared and the instance saved,
    ''' so this object's own row is untouched. A failed open or save throws ApplicationException
    ''' with the status message. The literal guard never exits, because the literal is not empty.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim loc_DAObject As New PackrunToPackrunChargeType(mSysArgs, mDbTransaction)
        Dim iStatus As IMethodResult
        iStatus = loc_DAObject.OpenRecord(value)
        If iStatus.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(iStatus.ErrorMessage)
        ' Read before the date is cleared, since clearing loses it. One minute is subtracted
        ' before it is passed to ReActivateChildRecords; for example, a deletion at 10:30 passes
        ' 10:29.
        Dim originalDeletedDate As Date = loc_DAObject.DeletedDate.AddMinutes(-1)
        loc_DAObject.DeletedDate = Constants.EmptyDateValue
        iStatus = loc_DAObject.SaveRecord()
        If iStatus.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(iStatus.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Nothing to reactivate: DeleteChildren in this class deletes no children either.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'no child records to be reactivated
    End Sub

    '===PackrunToPackrunChargeTypes Method Start===
    Public Function PackrunToPackrunChargeTypes() As IQueryable(Of PackrunToPackrunChargeType)
        ' Starts from a new FilterArguments, so the default deleted-date parameter applies.
        Return PackrunToPackrunChargeTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each result row becomes its own instance via OpenRecordByDataRow, sharing the system
    ''' arguments and transaction. The array is wrapped with AsQueryable, so LINQ over the result
    ''' runs in memory after every matching row has been fetched, not in SQL.
    ''' </summary>
    Private Function PackrunToPackrunChargeTypes(filterArgs As IFilterArguments) As IQueryable(Of PackrunToPackrunChargeType)
        Dim loc_DataObjects As New List(Of PackrunToPackrunChargeType)

        Dim Sql As String = "SELECT  " &
                             "PackrunToPackrunChargeTypeId, " &
                             "PackrunId, " &
                             "PackrunChargeTypeId, " &
                             "DeletedDate, " &
                             "CreatedDateTime, " &
                             "ConcurTimeStamp" &
                             " FROM [dbo].[PackrunToPackrunChargeType]"
        ' No ORDER BY, so rows come back in whatever order the database returns them.
        Dim loc_Order As String = String.Empty

        Dim datTable As DataTable
        Using Cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, Sql, loc_Order)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim loc_PackrunToPackrunChargeType As New PackrunToPackrunChargeType(mSysArgs, mDbTransaction)
            loc_PackrunToPackrunChargeType.OpenRecordByDataRow(row)
            loc_DataObjects.Add(loc_PackrunToPackrunChargeType)
        Next
        Return loc_DataObjects.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' ClientServer and Web clients get the provider's table. Locally only an empty
    ''' OptionalStringArgument is supported; VB compares Nothing as equal to "", so an unset
    ''' argument also takes the LIST_SQL branch, and any other value throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim fetchType As String = filterArgs.OptionalStringArgument

        Dim Sql As String
        Dim loc_Order As String
        Dim loc_Group As String
        Select Case fetchType
            Case ""
                Sql = LIST_SQL
                loc_Order = LIST_SQL_ORDER_BY
                loc_Group = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter's parameters and passed to CreateCommand along
        ' with the filter itself, which carries the parameter values.
        Dim loc_Where As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim datTable As DataTable
        Using Cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, Sql, loc_Where, loc_Order, loc_Group)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
        End Using
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Combo list of the key plus the packrun's Comments as display text. The LEFT OUTER JOIN keeps
    ''' link rows whose packrun is missing, showing a null text. Unlike ListAsDataTable, this method
    ''' has no provider branch.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim fetchType As String = filterArgs.OptionalStringArgument

        Dim Sql As String
        Dim loc_Order As String
        Dim loc_Group As String

        Select Case fetchType
            Case ""
                loc_Group = ""
                loc_Order = ""
                Sql = "SELECT " &
                        " [dbo].[PackrunToPackrunChargeType].PackrunToPackrunChargeTypeId As [ID], " &
                        "[dbo].[Packrun].Comments AS [Packrun] " &
                         "FROM [dbo].[PackrunToPackrunChargeType] " &
                        " LEFT OUTER JOIN [dbo].[Packrun] ON [dbo].[PackrunToPackrunChargeType].PackrunId = [dbo].[Packrun].PackrunId"
                ' Replaces the empty order set above, so entries are sorted by packrun comments.
                loc_Order = " ORDER BY dbo.Packrun.Comments ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim loc_Where As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, Sql, loc_Where, loc_Order, loc_Group)
    End Function

    ''' <summary>
    ''' Tests a row for uniqueness within an in-memory table, comparing over the mapped field names
    ''' the base builds from an empty starting array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        Dim NoColumnMappings(-1) As String
        NoColumnMappings = GetMappedFieldNames(NoColumnMappings)
        Return Data.IsRecordUniqueInDataTable(datTable, row, NoColumnMappings)
    End Function

    ''' <summary>
    ''' An empty ORDER BY text leaves ordering to the database.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim OrderBySql As String = String.Empty
        Return FetchList(filterArgs, OrderBySql)
    End Function

    ''' <summary>
    ''' Grid list carrying both related descriptions. The INNER JOINs drop link rows whose packrun
    ''' or charge type is missing. A Nothing filter is replaced with a new one, which brings the
    ''' default deleted-date parameter.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim fetchType As String = filterArgs.OptionalStringArgument

        Dim Sql As String
        Dim loc_Group As String

        Select Case fetchType
            Case ""
                Sql = "SELECT" &
                      " [dbo].[PackrunToPackrunChargeType].PackrunToPackrunChargeTypeId AS [ID], " &
                      "[dbo].[Packrun].PackrunId, " &
                      "[dbo].[Packrun].Comments AS [Packrun], " &
                      "[dbo].[PackrunChargeType].PackrunChargeTypeId, " &
                      "[dbo].[PackrunChargeType].PackrunChargeTypeDescription AS [Packrun Charge Type], " &
                      "[dbo].[PackrunToPackrunChargeType].DeletedDate AS [Deleted Date], " &
                      "[dbo].[PackrunToPackrunChargeType].ConcurTimeStamp AS [Concur Time Stamp]" &
                       " FROM [dbo].[PackrunToPackrunChargeType] " &
                      " INNER JOIN dbo.[Packrun] ON [dbo].[PackrunToPackrunChargeType].[PackrunId] = dbo.[Packrun].[PackrunId]" &
                      " INNER JOIN dbo.[PackrunChargeType] ON [dbo].[PackrunToPackrunChargeType].[PackrunChargeTypeId] = dbo.[PackrunChargeType].[PackrunChargeTypeId]"
                loc_Group = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim loc_Where As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, Sql, loc_Where, orderBySql, loc_Group)
    End Function

    ''' <summary>
    ''' No local fetch names are defined, so every name throws for local clients; only ClientServer
    ''' and Web clients reach a data set, through the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Routing as in FetchDataSet: the provider handles ClientServer and Web clients. Local clients
    ''' get False, with the method name reported in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' DataSet overload with the same routing; local clients get False, with the fetch name
    ''' reported in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so unlike PackrunToPackrunChargeTypes,
    ''' this class adds no default deleted-date parameter. How Nothing is handled is left to
    ''' CreateCommand.
    ''' </summary>
    Public Function ListAsPackrunToPackrunChargeTypes() As List(Of PackrunToPackrunChargeType)
        Return ListAsPackrunToPackrunChargeTypes(Nothing)
    End Function

    ''' <summary>
    ''' Loads instances as PackrunToPackrunChargeTypes does, but returns them as a List.
    ''' </summary>
    Private Function ListAsPackrunToPackrunChargeTypes(filterArgs As IFilterArguments) As List(Of PackrunToPackrunChargeType)
        Dim loc_DataObjects As New List(Of PackrunToPackrunChargeType)

        Dim Sql As String = "SELECT  " &
                            "PackrunToPackrunChargeTypeId, " &
                            "PackrunId, " &
                            "PackrunChargeTypeId, " &
                            "DeletedDate, " &
                            "CreatedDateTime, " &
                            "ConcurTimeStamp" &
                            " FROM [dbo].[PackrunToPackrunChargeType]"
        Dim loc_Order As String = String.Empty

        Dim datTable As DataTable
        Using Cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, Sql, loc_Order)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, Cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim loc_PackrunToPackrunChargeType As New PackrunToPackrunChargeType(mSysArgs, mDbTransaction)
            loc_PackrunToPackrunChargeType.OpenRecordByDataRow(row)
            loc_DataObjects.Add(loc_PackrunToPackrunChargeType)
        Next
        Return loc_DataObjects
    End Function

    ''' <summary>
    ''' DeletedDate is set with "&gt;=" and combined with PackrunId equality. For example, value 7
    ''' selects rows with PackrunId = 7 AND DeletedDate &gt;= the given date, loaded as instances.
    ''' </summary>
    Public Function PackrunToPackrunChargeTypesByPackrunId(value As Int32, deletedDate As Date) As IQueryable(Of PackrunToPackrunChargeType)
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunId = value
        Return PackrunToPackrunChargeTypes(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Same filter as PackrunToPackrunChargeTypesByPackrunId, returned through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPackrunId(value As Int32, deletedDate As Date) As DataTable
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunId = value
        Return ListAsDataTable(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Same filter as PackrunToPackrunChargeTypesByPackrunId, returned as a List through the loader
    ''' that starts from this filter.
    ''' </summary>
    Public Function ListAsPackrunToPackrunChargeTypesByPackrunId(value As Int32, deletedDate As Date) As List(Of PackrunToPackrunChargeType)
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunId = value
        Return ListAsPackrunToPackrunChargeTypes(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Same filter as PackrunToPackrunChargeTypesByPackrunId, returned as combo rows with packrun
    ''' comments.
    ''' </summary>
    Public Function FetchListForComboControlByPackrunId(value As Int32, deletedDate As Date) As DataTable
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunId = value
        Return FetchListForComboControl(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' DeletedDate "&gt;=" combined with PackrunChargeTypeId equality, loaded as instances.
    ''' </summary>
    Public Function PackrunToPackrunChargeTypesByPackrunChargeTypeId(value As Int32, deletedDate As Date) As IQueryable(Of PackrunToPackrunChargeType)
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunChargeTypeId = value
        Return PackrunToPackrunChargeTypes(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Charge-type filter as in PackrunToPackrunChargeTypesByPackrunChargeTypeId, returned as the
    ''' plain list table.
    ''' </summary>
    Public Function ListAsDataTableByPackrunChargeTypeId(value As Int32, deletedDate As Date) As DataTable
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunChargeTypeId = value
        Return ListAsDataTable(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Charge-type filter as in PackrunToPackrunChargeTypesByPackrunChargeTypeId, returned as a
    ''' List of instances.
    ''' </summary>
    Public Function ListAsPackrunToPackrunChargeTypesByPackrunChargeTypeId(value As Int32, deletedDate As Date) As List(Of PackrunToPackrunChargeType)
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunChargeTypeId = value
        Return ListAsPackrunToPackrunChargeTypes(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Charge-type filter as in PackrunToPackrunChargeTypesByPackrunChargeTypeId, returned as combo
    ''' rows.
    ''' </summary>
    Public Function FetchListForComboControlByPackrunChargeTypeId(value As Int32, deletedDate As Date) As DataTable
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunChargeTypeId = value
        Return FetchListForComboControl(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate "&gt;=" alone, with no foreign-key condition.
    ''' </summary>
    Public Function PackrunToPackrunChargeTypesByDeletedDate(value As Date) As IQueryable(Of PackrunToPackrunChargeType)
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = value
        Return PackrunToPackrunChargeTypes(loc_FilterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(loc_FilterArgs)
    End Function

    Public Function ListAsPackrunToPackrunChargeTypesByDeletedDate(value As Date) As List(Of PackrunToPackrunChargeType)
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = value
        Return ListAsPackrunToPackrunChargeTypes(loc_FilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same filter as the by-packrun lists, without
    ''' loading any rows.
    ''' </summary>
    Public Function RecordCountByPackrunId(value As Int32, deletedDate As Date) As Integer
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunId = value
        Return RecordCount(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Count for one charge type with the "&gt;=" deleted-date condition.
    ''' </summary>
    Public Function RecordCountByPackrunChargeTypeId(value As Int32, deletedDate As Date) As Integer
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = deletedDate
        loc_FilterArgs.PackrunChargeTypeId = value
        Return RecordCount(loc_FilterArgs)
    End Function

    ''' <summary>
    ''' Count using the deleted-date condition alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim loc_FilterArgs As New FilterArguments
        loc_FilterArgs.DeletedDate(">=") = value
        Return RecordCount(loc_FilterArgs)
    End Function

    '===PackrunToPackrunChargeTypes Methods End===

    '-- Class Constructors
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' This constructor is the one used inside the class for helper and related instances, so they
    ''' share this object's system arguments and transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Adds class-specific setup after the base NewCommon. ClassNameAsWords feeds the error
    ''' messages built in this class, and UsesDeletedDate marks the table as soft-deleting.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect and the list loaders; all of them must stay
    ''' in step with mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  " &
               "PackrunToPackrunChargeTypeId, " &
               "PackrunId, " &
               "PackrunChargeTypeId, " &
               "DeletedDate, " &
               "CreatedDateTime, " &
               "ConcurTimeStamp" &
               " FROM [dbo].[PackrunToPackrunChargeType]"
    End Function

    ''' <summary>
    ''' Dictionary view of the row for transfer. Setting it copies values into the row, creating one
    ''' through NewData if needed. It then rederives OldId, mbIsNew (key 0 means new) and
    ''' RecordIsDeleted from the copied values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("PackrunToPackrunChargeTypeId")) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the row schema, and its defaults matter. Key 0 is what mbIsNew and OpenRecord treat
    ''' as unsaved. A foreign key of -1 is what Packrun and PackrunChargeType treat as "use a blank
    ''' record". CreatedDateTime has no default and stays DBNull until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim column As DataColumn

            column = New DataColumn("PackrunToPackrunChargeTypeId", GetType(Int32))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("PackrunChargeTypeId", GetType(Int32))
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With
    End Sub

    ''' <summary>
    ''' Typed filter builder. Each property reads or writes one table-qualified column condition;
    ''' the operator comes from an optional index, such as DeletedDate("&gt;="), and defaults to
    ''' "=".
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        ''' <summary>
        ''' Hides the base Id so it maps to this table's key column. Reading it returns 0 when no
        ''' condition is set.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunToPackrunChargeType.TABLE_NAME, "PackrunToPackrunChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunToPackrunChargeType.TABLE_NAME, "PackrunToPackrunChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunToPackrunChargeType.TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunToPackrunChargeType.TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PackrunToPackrunChargeType.TABLE_NAME, "PackrunChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunToPackrunChargeType.TABLE_NAME, "PackrunChargeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset date condition reads back as Date.MinValue.
                Return GetFilterValue(Of Date)(PackrunToPackrunChargeType.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunToPackrunChargeType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunToPackrunChargeType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PackrunToPackrunChargeType.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunToPackrunChargeType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunToPackrunChargeType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent uses this binary condition to match the held timestamp; it
                ' reads back as Nothing when unset.
                Return GetFilterValue(Of Byte())(PackrunToPackrunChargeType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(PackrunToPackrunChargeType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the base's default deleted-date parameter, which is why
        ''' several callers clear parameters before setting their own.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(PackrunToPackrunChargeType.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and PackrunToPackrunChargeTypeId name the same key column.
        ''' </summary>
        Public Const Id As String = "PackrunToPackrunChargeTypeId"
        Public Const PackrunToPackrunChargeTypeId As String = "PackrunToPackrunChargeTypeId"
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same SELECT as GetOpenRecordSelect and the list loaders.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " &
                                                    "PackrunToPackrunChargeTypeId, " &
                                                    "PackrunId, " &
                                                    "PackrunChargeTypeId, " &
                                                    "DeletedDate, " &
                                                    "CreatedDateTime, " &
                                                    "ConcurTimeStamp" &
                                                    " FROM [dbo].[PackrunToPackrunChargeType]"

        ''' <summary>
        ''' The order here matches mDataTableInit, and InitDataRow and GetFieldNames rely on it, so
        ''' a new column must be added both here and in mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PackrunToPackrunChargeTypeId, PackrunId, PackrunChargeTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

End Class
