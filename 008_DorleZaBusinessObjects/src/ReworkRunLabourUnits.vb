Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Data.SqlClient

<DataContract()> _
Public Class ReworkRunLabourUnits
    Inherits Torvovia.Core.BaseBusinessClass
    ''' <summary>
    ''' LabourRoleId is the display field, and this constant also names its column in the insert
    ''' SQL, the save parameter, the filters and the data row. Changing it renames all of them.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LabourRoleId"
    Public Const ClassNameToText As String = "Rework Run Labour Units" 'Class name as displayed to user
    Public Const TABLE_NAME As String = "[dbo].[ReworkRunLabourUnits]"
    Public SkipDbUniquesness As Boolean 'used by datalinkcopy - so we can update dup entries
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT ReworkRunLabourUnitsId, LabourRoleId As [Labour Role] FROM [dbo].[ReworkRunLabourUnits]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LabourRoleId"

#Region "Multiton Hack"
    ''' <summary>
    ''' Returns an instance of the filter arguments.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function
    ''' <summary>
    ''' Only these property names can be used in filter expressions, and any other name throws
    ''' NotSupportedException. ID maps to ReworkRunLabourUnitsId; every other name maps to the
    ''' column of the same name.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "ReworkRunLabourUnitsId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "LabourUnits" : Return "LabourUnits"
            Case "Rate" : Return "Rate"
            Case "ReworkRunId" : Return "ReworkRunId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Dont use generic UI to manage ReworkRunLabourUnitss - lets perform some manual adjustments.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' Editing of these records is done by custom screens, not by the generic UI.
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        ToString = UniqueDescription
    End Function
    ''' <summary>
    ''' Unique text description
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sSb As Text.StringBuilder
            sSb = New Text.StringBuilder
            If sSb.Length > 0 Then sSb.Append(", ")
            sSb.Append(LabourRoleId.ToString)
            Return sSb.ToString
        End Get
    End Property
    ''' <summary>
    ''' Property to the main field used to refine lists.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ReworkRunLabourUnitsId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ReworkRunLabourUnitsId"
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
    ''' Datatable primary key value.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A new row has no key yet. Reporting 0 lets grids and the OpenRecord guard treat it
            ' as unsaved.
            If IsDBNull(mDataRow("ReworkRunLabourUnitsId")) Then
                ID = 0 'Pk cant be null - default it to avoid GUI bombing out.
            Else
                ID = mDataRow("ReworkRunLabourUnitsId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ReworkRunLabourUnitsId") = System.DBNull.Value
            Else
                mDataRow("ReworkRunLabourUnitsId") = value
            End If
        End Set
    End Property
    <DisplayName("Labour Role")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Labour Role is required")> _
    <UIHint("DDLLabourRoles")> _
    <RadListFilterAttribute(True)> _
    Public Property LabourRoleId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Private _labourRole As LabourRole
    Public ReadOnly Property LabourRole As LabourRole
        Get
            Dim result As IMethodResult

            ' One LabourRole instance is cached. It is reopened only when its ID differs from
            ' LabourRoleId, and an id of -1 gives a blank new record instead of a database read.
            If _labourRole Is Nothing Then
                _labourRole = New LabourRole(mSysArgs, mDbTransaction)
                _labourRole.AddNew()
            End If
            With _labourRole
                If CInt(.ID) <> Me.LabourRoleId Then
                    If Me.LabourRoleId = -1 Then
                        .AddNew()
                    Else
                        result = .OpenRecord(Me.LabourRoleId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The cache is cleared before the throw so the next call retries the
                            ' open. The With block still holds the old reference, so
                            ' ClassNameAsWords below can still be read.
                            _labourRole = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _labourRole
        End Get
    End Property
    <DisplayName("Labour Units")> _
    <RadPropertyKey(TABLE_NAME, "LabourUnits")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Labour Units is required")> _
    Public Property LabourUnits() As Decimal
        Get
            Return mDataRow("LabourUnits")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("LabourUnits") = value
        End Set
    End Property
    <DisplayName("Rate")> _
    <RadPropertyKey(TABLE_NAME, "Rate")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Rate") = value
        End Set
    End Property
    <DisplayName("Rework Run")> _
    <RadPropertyKey(TABLE_NAME, "ReworkRunId")> _
    <Required(ErrorMessage:="Rework Run is required")> _
    <UIHint("DDLReworkRuns")> _
    <RadListFilterAttribute(True)> _
    Public Property ReworkRunId() As Integer
        Get
            Return mDataRow("ReworkRunId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("ReworkRunId") = value
        End Set
    End Property

    Private _reworkRun As ReworkRun
    Public ReadOnly Property ReworkRun As ReworkRun
        Get
            Dim result As IMethodResult

            ' This follows the same caching rule as LabourRole: reopen only on a changed id, a
            ' blank record for -1, and the cache cleared on a failed open.
            If _reworkRun Is Nothing Then
                _reworkRun = New ReworkRun(mSysArgs, mDbTransaction)
                _reworkRun.AddNew()
            End If
            With _reworkRun
                If CInt(.ID) <> Me.ReworkRunId Then
                    If Me.ReworkRunId = -1 Then
                        .AddNew()
                    Else
                        result = .OpenRecord(Me.ReworkRunId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            _reworkRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reworkRun
        End Get
    End Property
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is its minimum value. It is mapped to EmptyDateValue, which marks
            ' a live record, and the deleted flag follows the stored date.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property
    ''' <summary>
    ''' The stamp must survive a round trip through the form, because an update compares it in the
    ''' WHERE clause.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Add new record to data
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' This is the local machine's clock, not the server date used by DeleteRecord.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Clone current record into new record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Clone keeps every field, including the stamp and DeletedDate. Only the key and OldId are
        ' reset, so the next save inserts a new row.
        mbIsNew = True
        OldId = 0
        mDataRow("ReworkRunLabourUnitsId") = 0
    End Sub
    ''' <summary>
    ''' Return true if record exists for specified filters
    ''' </summary>
    ''' <param name="filterArgs">Record filters</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Returns true if record exists for primary key ID.
    ''' </summary>
    ''' <param name="value">Primary key value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull key can never match a row, so the database is not queried.
        If IsDBNull(value) Then Return False
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments()
        With filterArgs
            ' The default DeletedDate parameter is cleared here as well, so the existence test is
            ' by key alone.
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Create a new datarow and init fields that contain database defaults.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim myDataTable As DataTable
        Dim myDataRow As DataRow
        ' A throwaway instance supplies a table with the column defaults from mDataTableInit. Only
        ' the fields named by FieldNames are initialised from its new row.
        myDataTable = New ReworkRunLabourUnits(mSysArgs, mDbTransaction).mDataTable
        myDataRow = myDataTable.NewRow()
        InitDataRow(dataRow, myDataRow, ReworkRunLabourUnits.FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return ReworkRunLabourUnits.FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Open record against DB. Record to be opened is determined using the private properties.
    ''' </summary>
    ''' <returns>MethodResult object indicating whether record was opened or not.</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filterArgs As FilterArguments
        ' CInt throws for a value that cannot convert to a number. A zero key is refused before
        ' any query runs.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        filterArgs = New FilterArguments()
        With filterArgs
            ' ClearFilterParameters runs after the constructor has added its default DeletedDate
            ' parameter, so the key is the only condition left for the open.
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Save a new or update existing record to database.
    ''' </summary>
    ''' <returns>MethodResult object indicating whether record was saved or not.</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Save a new or update existing record to database
    ''' </summary>
    ''' <param name="broadCastEvents">Whether to broadcast this save to other users</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim errors As List(Of IValidateRecordResult)
        Dim result As IMethodResult
        Dim objectEvent As IObjectEvents.zalbeRexAction
        result = New MethodResult

        '-------------------------------------------------------------------
        'Register object event
        '-------------------------------------------------------------------
        If mbIsNew Then
            objectEvent = IObjectEvents.zalbeRexAction.Add
        Else
            objectEvent = IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.Web
                '-------------------------------------------------------------------
                'Save record on server and reflect what occured on client.
                '-------------------------------------------------------------------
                Dim saveResult As MethodResult

                saveResult = New MethodResult
                ' For Silverlight and Web the server performs the validation and the save. No
                ' local validation runs, and the provider writes any failure text into
                ' ErrorMessage.
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
                    ' The broadcast happens only after the server reports success, so other users
                    ' are never told about a save that failed.
                    If broadCastEvents Then Broadcast(objectEvent, Me.ID)
                    saveResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.Fatal
                End If
                Return saveResult
            Case Else
                '-------------------------------------------------------------------
                'Save record locally.
                '-------------------------------------------------------------------
                ReOpenRequired = False
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then Return New MethodResult(errors)
                ' With no changes the save returns OK at once. No statement runs, no audit is
                ' written and nothing is broadcast.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Try
                    Dim saveCommand As DbCommand

                    saveCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE matches only when both the key and ConcurTimeStamp equal the
                    ' values read earlier. Zero affected rows means the row was changed by another
                    ' save since it was read, or it no longer exists. The save reports
                    ' FailedConcurrency and flags the object for reopening rather than overwriting
                    ' the row.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailedConcurrency)
                    End If
                    'Get any identity values generated for fields during save.
                    If mbIsNew Then
                        ' ReturnId is filled by SCOPE_IDENTITY() in the insert batch. Until this
                        ' line a new row still carries key 0 in memory.
                        mDataRow("ReworkRunLabourUnitsId") = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))
                    End If
                    ' The literal is non-empty, so this always runs. It stores the server's new
                    ' stamp. Without it the next update would send the old stamp, match no row,
                    ' and fail as a concurrency conflict.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
                    End If
                    ' AcceptChanges below makes the current values the row's original values.
                    ' Audit and anything else that compares the two versions must run before it.
                    SaveRecordAudit(objectEvent)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(objectEvent, Me.ID)
                    ' OldId is the key the next UPDATE targets through @WhereId, so it must take
                    ' the new identity after an insert.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    ' Any exception is returned inside the result rather than thrown, so callers
                    ' must check Result.
                    result = New MethodResult("Error Saving Rework Run Labour Units", ex)
                End Try
                Return result
        End Select
    End Function
    ''' <summary>
    ''' Save checked list data 
    ''' </summary>
    ''' <param name="datObject">Parent object</param>
    ''' <param name="parentObjectTypeName">Parent object type</param>
    ''' <param name="parentId">Id of parent object.</param>
    ''' <param name="checkedValues">Array of checked child items to be saved.</param>
    ''' <param name="unCheckedValues">Array of unchecked child items to be saved.</param>
    ''' <param name="optionalArgument">Optional argument.</param>
    ''' <returns></returns>
    ''' <remarks>Used when dealing with many to many data relationships</remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                    ByVal parentObjectTypeName As String, _
                    ByVal parentId As Object, _
                    ByVal checkedValues() As Object, _
                    ByVal unCheckedValues() As Object, _
                    ByVal optionalArgument As Object) As IMethodResult
        Dim idx As Integer
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.Web
                '-------------------------------------------------------------------
                'Save record on server and reflect what occured on client.
                '-------------------------------------------------------------------
                Dim result As MethodResult

                result = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    'Check ok
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fatal
                End If
                Return result
            Case Else
                Dim ParentKey As Integer
                Dim childKey As Integer
                Dim result As IMethodResult
                ' parentId must convert to Integer, or the cast throws before any row is touched.
                ParentKey = parentId
                filterArgs = New FilterArguments
                With filterArgs
                    ' A Nothing array throws here. A failed save returns at once, and rows saved
                    ' earlier in the loop are not undone.
                    For idx = 0 To checkedValues.Length - 1
                        childKey = checkedValues(idx)
                        .ClearFilterParameters()
                        If RecordExists(filterArgs) = False Then
                            AddNew()

                            ' Each checked value is saved with broadcasting off, so no event is
                            ' raised per row.
                            result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                        End If
                    Next idx

                    For idx = 0 To unCheckedValues.Length - 1
                        childKey = unCheckedValues(idx)
                        .ClearFilterParameters()
                        .ReworkRunId("=") = ParentKey
                        .LabourRoleId("=") = childKey
                        If RecordExists(filterArgs) = True Then
                            ' EnforceDelete stays set on this instance after the loop and affects
                            ' any later delete made through it.
                            EnforceDelete = True
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                        End If
                    Next idx
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select
    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' Create a dbCommand that can be used to insert or update the data object.
    ''' </summary>
    ''' <param name="myDb">Database instance this routine can create the command on.</param>
    ''' <param name="bIsInsert">True if a new record is being created.</param>
    ''' <returns>DBCommand object.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand

        ' The statement choice follows mbIsNew, while the stamp direction follows bIsInsert.
        ' Callers must pass bIsInsert equal to mbIsNew, as SaveRecord does.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        'Add remaining parameters.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' Create the insert dbCommand for this data object
    ''' </summary>
    ''' <param name="myDb">Instance of database this data object can work off.</param>
    ''' <returns>DBCommand object to be used to create or update the underlying data record.</returns>
    ''' <remarks>Its the responsiblity of the caller to dispose of the created DbCommand. In most cases
    ''' the caller is SaveRecord()</remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sSql As Text.StringBuilder
        Dim myDbCommand As DbCommand

        sSql = New Text.StringBuilder
        sSql.Append("INSERT INTO ")
        sSql.Append("[dbo].[ReworkRunLabourUnits]")
        sSql.Append("(")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", LabourUnits")
        sSql.Append(", Rate")
        sSql.Append(", ReworkRunId")
        ' CreatedDateTime is not in the column list, so the Date.Now that AddNew puts in memory is
        ' never written. The stored value is whatever the table supplies.
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @LabourRoleId")
        sSql.Append(", @LabourUnits")
        sSql.Append(", @Rate")
        sSql.Append(", @ReworkRunId")
        sSql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() returns the identity generated in this batch's scope, so an insert made
        ' by a trigger cannot be returned by mistake. The follow-up SELECT reads back the stamp
        ' the server assigned to the new row.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM ")
        sSql.Append("[dbo].[ReworkRunLabourUnits]")
        sSql.Append(" WHERE ReworkRunLabourUnitsId= ")
        sSql.Append("SCOPE_IDENTITY()")

        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        Return MyDbCommand
    End Function
    ''' <summary>
    ''' Create the update dbCommand for this data object
    ''' </summary>
    ''' <param name="myDb">Instance of database this data object can work off.</param>
    ''' <returns>DBCommand object to be used to create or update the underlying data record.</returns>
    ''' <remarks>Its the responsiblity of the caller to dispose of the created DbCommand. In most cases
    ''' the caller is SaveRecord()</remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sSql As Text.StringBuilder
        Dim myDbCommand As DbCommand

        sSql = New Text.StringBuilder
        sSql.Append("UPDATE ")
        sSql.Append("[dbo].[ReworkRunLabourUnits] ")
        sSql.Append("SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE ReworkRunLabourUnitsId = @WhereId")
        ' This clause is the optimistic concurrency check. Removing it would let a stale save
        ' overwrite another user's changes without any error.
        sSql.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM ")
        sSql.Append("[dbo].[ReworkRunLabourUnits]")
        sSql.Append(" WHERE ReworkRunLabourUnitsId=")
        sSql.Append("@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' The WHERE key is OldId, not ID. Changing ID in memory therefore does not redirect the
        ' update to another row. A cloned or new record has OldId 0 and must go through the insert
        ' path.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return MyDbCommand
    End Function
    ''' <summary>
    ''' Add specific parameters to the DBCommand. This will be Insert or Update specific.
    ''' </summary>
    ''' <param name="myDb">Database instance data oject will work off.</param>
    ''' <param name="myDbCommand">DBCommand to add parameters to</param>
    ''' <param name="bIsInsert">True if this is an insert n update command</param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.LabourRoleId)
        myDb.AddInParameter(myDbCommand, "LabourUnits", DbType.Decimal, Me.LabourUnits)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, "ReworkRunId", DbType.Int32, Me.ReworkRunId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        'The following parameters are used for update & concurrency check.
        Dim timeStampParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp is only read back. On update the same parameter carries the old
        ' stamp into the WHERE clause and returns the new one, so one parameter serves both the
        ' check and the refresh.
        If bIsInsert Then
            timeStampParam.Direction = ParameterDirection.Output
        Else
            timeStampParam.Direction = ParameterDirection.InputOutput
            timeStampParam.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is an output parameter in both statements. The insert sets it from
        ' SCOPE_IDENTITY() and the update echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validate the content of the record. If the record fails validation return false and a list
    ''' of validation failures.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult)
        errors = New List(Of IValidateRecordResult)

        ' Comparing to Nothing tests for zero, so a zero role id, zero units or a zero rate each
        ' fail. A ReworkRunId of -1 is not zero and passes this check.
        If Me.LabourRoleId = Nothing Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Labour Role must be specified."))
        End If
        If Me.LabourUnits = Nothing Then
            errors.Add(New ValidateRecordResult("LabourUnits", "Labour Units must be specified."))
        End If
        If Me.Rate = Nothing Then
            errors.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        End If
        If Me.ReworkRunId = Nothing Then
            errors.Add(New ValidateRecordResult("ReworkRunId", "Rework Run must be specified."))
        End If
        Return errors
    End Function
    ''' <summary>
    ''' If record requires validation that must be performed against the database, add to this.
    ''' </summary>
    ''' <param name="errors">Collection of errors reported by validation.</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' This is an extra database round trip before the save. A stale stamp is reported as a
        ' validation error here, before the UPDATE's own check can fail.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Return true if the record's concurrency time stamp still matches the one in the database.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments

        If "ConcurTimeStamp".Length = 0 Then Return True

        filterArgs = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = Me.OldId()
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function
    ''' <summary>
    ''' Delete the record
    ''' </summary>
    ''' <param name="value">Value.</param>
    ''' <param name="broadCastEvents">Broadcast change if any to any other client</param>
    ''' <param name="ignoreWarnings">Ignore delete warnings during save</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult


        ' Equals(0) matches only a boxed Integer zero. A zero of another numeric type reaches
        ' OpenRecord, whose guard then refuses it.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & Me.ClassNameAsWords & " & record where ReworkRunLabourUnitsId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.Web
                '-------------------------------------------------------------------
                'Save record on server and reflect what occured on client.
                '-------------------------------------------------------------------
                Dim deleteResult As MethodResult

                deleteResult = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, deleteResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    deleteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Fatal
                End If
                Return deleteResult
            Case Else
                Try
                    result = OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the server date counts as already
                    ' deleted. It returns OK with nothing done unless EnforceDelete is set. The
                    ' server date is used, not the local clock.
                    If result.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                    ' Passing True ignores warnings regardless of the ignoreWarnings argument. The
                    ' local DeleteRecordOK returns OK in that case.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                    'Delete any child records.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                    'Delete current record.
                    Dim fa As FilterArguments
                    fa = New FilterArguments()
                    With fa
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' Whether this command removes the row or only stamps it is decided by
                        ' CreateDeleteDbCommand in the base class. The Using block disposes the
                        ' command either way.
                        Using deleteCommand As DbCommand = Me.CreateDeleteDbCommand(fa)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                        End Using
                    End With
                    ' The record is flagged deleted before the audit is written and before the
                    ' broadcast, so both see the deleted state.
                    RecordIsDeleted = True
                    'Delete audit record
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception
                    ' Only a SqlException with this Number is turned into the message built by
                    ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the
                    ' generic message.
                    If TypeOf ex Is SqlException Then
                        If DirectCast(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting '" + ClassNameToText + "' Record: " + ex.Message, ex)
                End Try
        End Select
    End Function
    ''' <summary>
    ''' Perform test to see if Record can be deleted
    ''' </summary>
    ''' <param name="value">Value.</param>
    ''' <param name="ignoreWarnings">Ignore delete warnings during save</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As MethodResult
        result = New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.Web
                '-------------------------------------------------------------------
                'Save record on server and reflect what occured on client.
                '-------------------------------------------------------------------
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result
            Case Else
                '-------------------------------------------------------------------
                'Save record locally.
                '-------------------------------------------------------------------
                Dim sName As String
                sName = Me.ClassNameAsWords

                ' Nothing adds to the messages in the local branch, so it always returns OK. No
                ' local rule blocks a delete.
                If Len(result.ErrorMessage) > 0 Then Return result
                If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                If Len(result.WarningMessage) > 0 Then Return result

                result.Result = IMethodResult.MethodResultStatus.OK
                Return result
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built from mSysArgs alone, so these deletes do not join
        ' mDbTransaction.
        Return DeleteRecordsByIds(New ReworkRunLabourUnits(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Delete all records on table.
    ''' </summary>
    ''' <returns>MethodResult object to indicate state of delete.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments()
        ' The new filter carries the default DeletedDate parameter. The deletes are not broadcast
        ' and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Delete child records.
    ''' </summary>
    ''' <param name="value">Parent Id.</param>
    ''' <param name="broadCastEvents">We are deleting child objects and parent. Only broadcast cascaded deletes if true.</param>
    ''' <param name="ignoreWarnings">Ignore delete warnings during save</param>
    ''' <remarks>
    ''' IMPORTANT - make sure calls to routines which delete child records when non-child object
    ''' records. i.e. if you call DeleteRecordsByJobId() - make sure class rclsJobs is NOT a 
    ''' child of this class.
    ''' NOTE make sure when deleting records with streams etc. to dispose of previous filterargs
    ''' as nested filterargs will not function correctly.</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' This type has no child tables, so the call always succeeds.
        Try
            'Delete child one to one records.
            'Delete child one to many records
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Rework Run Labour Units", ex)
        End Try
    End Function
    Private Function GetDeleteFilterArguments() As ReworkRunLabourUnits.FilterArguments
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments

        filterArgs = New ReworkRunLabourUnits.FilterArguments()
        ' EnforceDelete clears the default DeletedDate parameter added by the constructor. Without
        ' EnforceDelete the bulk deletes below keep that parameter in their filter.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    Public Function DeleteRecordsByLabourRoleId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments

        filterArgs = GetDeleteFilterArguments()
        filterArgs.LabourRoleId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByReworkRunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments

        filterArgs = GetDeleteFilterArguments()
        filterArgs.ReworkRunId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Recreate record delete subsequent to a delete if data table instance anticipagtes the record could be reloaded.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        Dim originalDeletedDate As Date
        Dim result As IMethodResult

        ' The literal is non-empty, so reactivation always proceeds.
        If "DeletedDate".Length = 0 Then Exit Sub
        ' Reactivation works on a separate instance, so this object's own row is not refreshed by
        ' the save.
        With New ReworkRunLabourUnits(mSysArgs, mDbTransaction)
            'Reactivate our current record
            result = .OpenRecord(value)
            ' A failure to open or to save is raised as an exception rather than returned.
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
            ' Child reactivation is given a bound one minute earlier than the stored deletion. For
            ' example, a record deleted at 10:30 passes 10:29, so children deleted in the same
            ' operation fall on or after the bound.
            originalDeletedDate = .DeletedDate.AddMinutes(-1)
            .DeletedDate = Constants.EmptyDateValue
            result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
            ReActivateChildRecords(value, originalDeletedDate)
        End With
    End Sub
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        ' This type has no child tables, so there is nothing to reactivate.
        Exit Sub
    End Sub
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReworkRunLabourUnitss() As IQueryable(Of ReworkRunLabourUnits)
        Return ReworkRunLabourUnitss(New ReworkRunLabourUnits.FilterArguments)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects
    ''' </summary>
    ''' <param name="filterArgs">Selection description.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReworkRunLabourUnitss(ByVal filterArgs As IFilterArguments) As IQueryable(Of ReworkRunLabourUnits)
        Dim result As List(Of ReworkRunLabourUnits)
        Dim datTable As DataTable
        Dim record As ReworkRunLabourUnits
        Dim sSql As String
        Dim sOrderBySql As String

        result = New List(Of ReworkRunLabourUnits)

        sSql = FieldNames.OpenRecordSelect
        sOrderBySql = String.Empty
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            record = New ReworkRunLabourUnits(mSysArgs, mDbTransaction)
            ' Each row gets its own instance on the same transaction, so the records can be saved
            ' independently.
            record.OpenRecordByDataRow(dataRow)
            result.Add(record)
        Next dataRow

        ' The query has already run and the rows are loaded. The IQueryable wraps an array, so
        ' further LINQ runs in memory and never goes back to the database.
        Return result.ToArray.AsQueryable
    End Function
    ''' <summary>
    ''' Return a list of records from the database datatable.
    ''' </summary>
    ''' <returns>DataTable populated with databases records</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ReworkRunLabourUnits.FilterArguments)
    End Function
    ''' <summary>
    ''' Return a list of records from the database datatable.
    ''' </summary>
    ''' <returns>DataTable populated with databases records</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim ListSql As String
        Dim ListOrderBySql As String
        Dim ListGroupBySql As String

        ' Silverlight and Web clients never run the SQL below. The list comes from the data
        ' provider.
        If Me.mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Silverlight OrElse
                Me.mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web Then
            Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If
        ' Select Case compares with the string = operator, so a Nothing argument matches "" as
        ' well. Any other value throws.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' LIST_SQL shows the raw LabourRoleId under [Labour Role], not the role
                ' description used by the combo list.
                ListSql = LIST_SQL
                ListOrderBySql = LIST_SQL_ORDER_BY
                ListGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, ListSql, sWhere, ListOrderBySql, ListGroupBySql)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function
    ''' <summary>
    ''' Convenience method which returns field list calibrated to data for combo or lookup control
    ''' ie. Useful when traversing hierarchy of lists recursively. 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ReworkRunLabourUnits.FilterArguments)
    End Function
    ''' <summary>
    ''' Convenience method which returns field list calibrated to data for combo or lookup control
    ''' ie. Useful when traversing hierarchy of lists recursively. 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim ListSql As String
        Dim ListOrderBySql As String
        Dim ListGroupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ListGroupBySql = ""
                ListOrderBySql = ""
                ' The LEFT OUTER JOIN keeps rows whose role has no LabourRole match. Such rows
                ' show a null [Labour Role].
                ListSql = "SELECT  [dbo].[ReworkRunLabourUnits].ReworkRunLabourUnitsId As [ID], [dbo].[LabourRole].LabourRoleDescription AS [Labour Role] FROM [dbo].[ReworkRunLabourUnits]  LEFT OUTER JOIN [dbo].[LabourRole] ON [dbo].[ReworkRunLabourUnits].LabourRoleId = [dbo].[LabourRole].LabourRoleId"
                ' This assignment replaces the empty ORDER BY set above, so the combo is sorted by
                ' role description.
                ListOrderBySql = " ORDER BY dbo.LabourRole.LabourRoleDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, ListSql, sWhere, ListOrderBySql, ListGroupBySql)

    End Function
    ''' <summary>
    ''' Enable check if we are trying to add duplicate records. SKip the check if returns false.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim nameFields As String() = New String() {}
        ' An empty array is passed in, so uniqueness is judged only on the fields that
        ' GetMappedFieldNames supplies.
        nameFields = Me.GetMappedFieldNames(nameFields)
        'General check to determine if list is being generated for combos or tables. If combos then
        'a result is only unique if it has a unique combo text representation.
        Return Data.IsRecordUniqueInDataTable(datTable, row, nameFields)
    End Function
    ''' <summary>
    ''' Return a list of records from the database datatable for reporting purposes.
    ''' </summary>
    ''' <param name="filterArgs">Filter object that allows us to specify what records are returned in the data</param>
    ''' <returns>DataTable populated with databases records</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function


    ''' <summary>
    ''' Return a list of records from the database datatable
    ''' </summary>
    ''' <param name="filterArgs">Filter object that allows us to specify what records are returned in the data</param>
    ''' <returns>DataTable populated with databases records</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim ListSql As String
        Dim ListGroupBySql As String
        Dim sWhere As String

        ' A missing filter is replaced by a new one, which carries the default DeletedDate
        ' parameter.
        If (filterArgs Is Nothing) Then
            filterArgs = New ReworkRunLabourUnits.FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ListGroupBySql = ""
                ' The INNER JOINs drop any row whose LabourRoleId or ReworkRunId has no match, so
                ' this list can hold fewer rows than the table. Cost is units times rate cast to
                ' decimal(18,4). For example, 2.5 units at 18.40 gives 46.0000.
                ListSql = "SELECT [dbo].[ReworkRunLabourUnits].ReworkRunLabourUnitsId AS [ID], [dbo].[LabourRole].LabourRoleId, [dbo].[LabourRole].LabourRoleDescription AS [Labour Role], [dbo].[ReworkRunLabourUnits].LabourUnits AS [Labour Units], [dbo].[ReworkRunLabourUnits].Rate AS [Rate], [dbo].[ReworkRun].ReworkRunId, [dbo].[ReworkRun].ReworkRunCode AS [Rework Run], [dbo].[ReworkRunLabourUnits].DeletedDate AS [Deleted Date], [dbo].[ReworkRunLabourUnits].ConcurTimeStamp AS [Concur Time Stamp], CAST([dbo].[ReworkRunLabourUnits].LabourUnits * [dbo].[ReworkRunLabourUnits].Rate AS Decimal(18,4)) AS [Cost] FROM [dbo].[ReworkRunLabourUnits]  INNER JOIN dbo.[LabourRole] ON [dbo].[ReworkRunLabourUnits].[LabourRoleId] = dbo.[LabourRole].[LabourRoleId] INNER JOIN dbo.[ReworkRun] ON [dbo].[ReworkRunLabourUnits].[ReworkRunId] = dbo.[ReworkRun].[ReworkRunId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' No ORDER BY is built here. Row order comes only from the orderBySql the caller passes.
        Return FetchList(filterArgs, ListSql, sWhere, orderBySql, ListGroupBySql)
    End Function
    ''' <summary>
    ''' Return a dataset based on the criteria specified by methodName & filterargs
    ''' </summary>
    ''' <param name="fetchName">Fetch that wants to be performed</param>
    ''' <param name="filterArgs">Filter args fetch applies to</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.Web
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        ' The local branch supports no named fetches. Every name throws.
                        Throw New SystemException("FetchName = " + fetchName + " is not supported for " + Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Perform a custom method on the underlying record.
    ''' </summary>
    ''' <param name="methodName">Name of method that an overload method should be defined to handle</param>
    ''' <param name="szData">Json data.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.Web
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' The local branch supports no named operations. Every name returns False
                        ' with a message.
                        errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight, ISystemArguments.ClientTypeIndex.Web
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsReworkRunLabourUnitss() As List(Of ReworkRunLabourUnits)
        ' Passing Nothing instead of a new FilterArguments means the default DeletedDate parameter
        ' from the constructor is not supplied. ReworkRunLabourUnitss() passes a new instance and
        ' does carry it.
        Return ListAsReworkRunLabourUnitss(Nothing)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects
    ''' </summary>
    ''' <param name="filterArgs">Selection description.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ListAsReworkRunLabourUnitss(ByVal filterArgs As IFilterArguments) As List(Of ReworkRunLabourUnits)
        Dim result As List(Of ReworkRunLabourUnits)
        Dim datTable As DataTable
        Dim record As ReworkRunLabourUnits
        Dim sSql As String
        Dim sOrderBySql As String

        result = New List(Of ReworkRunLabourUnits)

        sSql = FieldNames.OpenRecordSelect
        sOrderBySql = String.Empty
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            record = New ReworkRunLabourUnits(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dataRow)
            result.Add(record)
        Next dataRow

        Return result
    End Function

    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the LabourRoleId field that matches value. 
    ''' </summary>
    ''' <param name="value">LabourRoleId filter value</param>
    ''' <param name="deletedDate">Only return records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReworkRunLabourUnitssByLabourRoleId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As IQueryable(Of ReworkRunLabourUnits)
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return ReworkRunLabourUnitss(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the LabourRoleId field that matches value. 
    ''' </summary>
    ''' <param name="value">LabourRoleId filter value</param>
    ''' <param name="deletedDate">Only return records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByLabourRoleId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As DataTable
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the LabourRoleId field that matches value. 
    ''' </summary>
    ''' <param name="value">LabourRoleId filter value</param>
    ''' <param name="deletedDate">Only return records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsReworkRunLabourUnitssByLabourRoleId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As List(Of ReworkRunLabourUnits)
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return ListAsReworkRunLabourUnitss(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the LabourRoleId field that matches value. 
    ''' </summary>
    ''' <param name="value">LabourRoleId filter value</param>
    ''' <param name="deletedDate">Only return records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByLabourRoleId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As DataTable
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the ReworkRunId field that matches value. 
    ''' </summary>
    ''' <param name="value">ReworkRunId filter value</param>
    ''' <param name="deletedDate">Only return records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReworkRunLabourUnitssByReworkRunId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As IQueryable(Of ReworkRunLabourUnits)
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ReworkRunId("=") = value
        Return ReworkRunLabourUnitss(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the ReworkRunId field that matches value. 
    ''' </summary>
    ''' <param name="value">ReworkRunId filter value</param>
    ''' <param name="deletedDate">Only return records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByReworkRunId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As DataTable
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ReworkRunId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the ReworkRunId field that matches value. 
    ''' </summary>
    ''' <param name="value">ReworkRunId filter value</param>
    ''' <param name="deletedDate">Only return records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsReworkRunLabourUnitssByReworkRunId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As List(Of ReworkRunLabourUnits)
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ReworkRunId("=") = value
        Return ListAsReworkRunLabourUnitss(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the ReworkRunId field that matches value. 
    ''' </summary>
    ''' <param name="value">ReworkRunId filter value</param>
    ''' <param name="deletedDate">Only return records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByReworkRunId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As DataTable
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ReworkRunId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the DeletedDate field that matches value. 
    ''' </summary>
    ''' <param name="value">DeletedDate filter value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReworkRunLabourUnitssByDeletedDate(ByVal value As System.DateTime) As IQueryable(Of ReworkRunLabourUnits)
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ReworkRunLabourUnitss(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the DeletedDate field that matches value. 
    ''' </summary>
    ''' <param name="value">DeletedDate filter value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As System.DateTime) As DataTable
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the DeletedDate field that matches value. 
    ''' </summary>
    ''' <param name="value">DeletedDate filter value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsReworkRunLabourUnitssByDeletedDate(ByVal value As System.DateTime) As List(Of ReworkRunLabourUnits)
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsReworkRunLabourUnitss(filterArgs)
    End Function
    ''' <summary>
    ''' Return this datatables data as a list of ReworkRunLabourUnits objects using a filter
    ''' on the DeletedDate field that matches value. 
    ''' </summary>
    ''' <param name="value">DeletedDate filter value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As System.DateTime) As DataTable
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Return the number of ReworkRunLabourUnits objects with a [LabourRoleId] field that matches
    ''' filter value.
    ''' </summary>
    ''' <param name="value">[LabourRoleId] filter value</param>
    ''' <param name="deletedDate">Only count records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByLabourRoleId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As Integer
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabourRoleId("=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Return the number of ReworkRunLabourUnits objects with a [ReworkRunId] field that matches
    ''' filter value.
    ''' </summary>
    ''' <param name="value">[ReworkRunId] filter value</param>
    ''' <param name="deletedDate">Only count records where [DeletedDate] is >= value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByReworkRunId(ByVal value As System.Int32, ByVal deletedDate As System.DateTime) As Integer
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ReworkRunId("=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Return the number of ReworkRunLabourUnits objects with a [DeletedDate] field that matches
    ''' filter value.
    ''' </summary>
    ''' <param name="value">[DeletedDate] filter value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As System.DateTime) As Integer
        Dim filterArgs As ReworkRunLabourUnits.FilterArguments = New ReworkRunLabourUnits.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#Region "Custom Filter Arguments"
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' ID
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkRunLabourUnits.TABLE_NAME, "ReworkRunLabourUnitsId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ReworkRunLabourUnits.TABLE_NAME, "ReworkRunLabourUnitsId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Labour Role
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property LabourRoleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkRunLabourUnits.TABLE_NAME, ReworkRunLabourUnits.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ReworkRunLabourUnits.TABLE_NAME, ReworkRunLabourUnits.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Labour Units
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property LabourUnits(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ReworkRunLabourUnits.TABLE_NAME, "LabourUnits", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ReworkRunLabourUnits.TABLE_NAME, "LabourUnits", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Rate
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ReworkRunLabourUnits.TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ReworkRunLabourUnits.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Rework Run
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ReworkRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkRunLabourUnits.TABLE_NAME, "ReworkRunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ReworkRunLabourUnits.TABLE_NAME, "ReworkRunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Deleted Date
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ReworkRunLabourUnits.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ReworkRunLabourUnits.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Deleted Date range
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ReworkRunLabourUnits.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Created Date Time
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ReworkRunLabourUnits.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ReworkRunLabourUnits.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Created Date Time Range
        ''' </summary>
        ''' <param name="fromDate">From Date.</param>
        ''' <param name="toDate">To Date</param>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ReworkRunLabourUnits.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Concur TimeStamp
        ''' </summary>
        ''' <value>Byte array.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ReworkRunLabourUnits.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value() As Byte)
                SetFilter(ReworkRunLabourUnits.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' create custom filter ObjectDataSource
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Every new FilterArguments starts with a default DeletedDate parameter. Any query
            ' built from a new instance without ClearFilterParameters carries that condition.
            MyBase.AddDefaultDeletedDateParameter(ReworkRunLabourUnits.TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region
#Region "Custom Fields Names"
    Public Class FieldNames
        Public Const Id As String = "ReworkRunLabourUnitsId"
        Public Const ReworkRunLabourUnitsId As String = "ReworkRunLabourUnitsId"
        Public Const LabourRoleId As String = "LabourRoleId"
        Public Const LabourUnits As String = "LabourUnits"
        Public Const Rate As String = "Rate"
        Public Const ReworkRunId As String = "ReworkRunId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' This SELECT is repeated in GetOpenRecordSelect. A column added to one must be added to
        ''' the other.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ReworkRunLabourUnitsId, LabourRoleId, LabourUnits, Rate, ReworkRunId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkRunLabourUnits]"

        Public Shared Function ToArray() As String()
            ' The order must match OpenRecordSelect and GetOpenRecordSelect, since InitDataRow and
            ' GetFieldNames both use this list.
            Return New String() {"ReworkRunLabourUnitsId",
                                 "LabourRoleId",
                                 LabourUnits,
                                 Rate,
                                 ReworkRunId,
                                 DeletedDate,
                                 CreatedDateTime,
                                 ConcurTimeStamp}
        End Function
    End Class
#End Region

#Region "Custom SQL"
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ReworkRunLabourUnitsId, LabourRoleId, LabourUnits, Rate, ReworkRunId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkRunLabourUnits]"
    End Function
#End Region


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
    ''' Values to enable or disable features of the base object
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' UsesDeletedDate turns on the base class's deleted-date handling. ClassNameAsWords
        ' supplies the name used in the error messages of this class.
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' _recordData is used for storing and set data extracted from a record as
    ''' key-value pairs.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Data arriving as key-value pairs may reach an object that never called AddNew, so a
            ' row is created first.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must be taken after the values are loaded so that a later update targets the
            ' loaded key. A key of 0 marks the record as new, and the deleted flag is rebuilt from
            ' DeletedDate.
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow("ReworkRunLabourUnitsId")) = 0
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Set up internal data structure
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim myDataColumn As DataColumn

            '---------------------------------------------------------------------------------
            'Attributes for Rework Run Labour Units table.
            '---------------------------------------------------------------------------------
            myDataColumn = New DataColumn("ReworkRunLabourUnitsId", GetType(Integer))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn("LabourRoleId", GetType(Integer))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn("LabourUnits", GetType(Decimal))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn("Rate", GetType(Decimal))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn("ReworkRunId", GetType(Integer))
            ' ReworkRunId defaults to -1, which makes the ReworkRun property return a blank new
            ' run for an unsaved row. LabourRoleId defaults to 0 instead.
            myDataColumn.DefaultValue = -1
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn("DeletedDate", GetType(Date))
            myDataColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn("CreatedDateTime", GetType(Date))
            ' No default is set, so a row made by NewRow holds DBNull here until AddNew sets it.
            ' CreatedDateTime then returns Nothing.
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' A Nothing default is stored as DBNull, and the ConcurTimeStamp getter turns that
            ' back into Nothing.
            myDataColumn.DefaultValue = Nothing
            .Columns.Add(myDataColumn)
        End With
    End Sub
    ''' <summary>
    ''' Create basic labour units
    ''' </summary>
    ''' <param name="templateId">Labour Template Id</param>
    ''' <param name="runId">Rework Run Id</param>
    ''' <remarks>
    ''' Basic implementation only
    ''' </remarks>
    Public Function CreateFromLabourTemplate(ByVal templateId As Integer, ByVal runId As Integer) As IMethodResult
        ' Copies every labour role of a template onto a rework run as new labour unit rows, all
        ' inside one transaction on a connection opened here. The object's own mDbTransaction is
        ' not used, so these rows are not part of any transaction the caller holds. If any role
        ' fails to save, none of the rows are kept. A template with no current roles commits
        ' nothing and still returns OK. runId is written as given and is not checked against the
        ' ReworkRun table here.
        Dim labourTemplateRoles As List(Of LabourTemplateRole)
        Dim result As IMethodResult
        Dim ct As DbConnection
        Dim trans As DbTransaction
        Try
            ' Object events raised while the rows are saved are held in the cache. They are
            ' released by CacheObjectTypeCommit only after the transaction commits, and CacheDrop
            ' discards them on any failure, so other users never hear of rows that were rolled
            ' back.
            Me.mSysArgs.ObjectEvents.CacheStart()
            ct = Me.mSysArgs.Db.CreateConnection
            ' Disposing the connection with the transaction still open makes SQL Server roll it
            ' back. That is how an exception thrown inside this block undoes the rows already
            ' inserted.
            Using ct
                trans = Nothing
                ct.Open()
                trans = ct.BeginTransaction
                ' The template is opened only to confirm it exists inside the transaction. Its
                ' fields are not used.
                result = New LabourTemplate(mSysArgs, trans).OpenRecord(templateId)
                If result.Result <> IMethodResult.MethodResultStatus.OK Then
                    Throw New Exception(result.ErrorMessage)
                End If
                With New LabourTemplateRole(Me.mSysArgs, trans)
                    ' Passing Now as the deleted-date bound lists only roles whose DeletedDate is
                    ' on or after this moment.
                    labourTemplateRoles = .ListAsLabourTemplateRolesByLabourTemplateId(templateId, Now)
                End With
                For Each defaultumpRate As LabourTemplateRole In labourTemplateRoles
                    ' Each role gets a fresh instance bound to trans. Reusing Me would overwrite
                    ' the caller's loaded row and save outside the transaction.
                    With New ReworkRunLabourUnits(Me.mSysArgs, trans)
                        .AddNew()
                        .LabourRoleId = defaultumpRate.LabourRoleId
                        .LabourUnits = defaultumpRate.LabourUnits
                        ' The template's DefaultRate becomes this row's Rate. After this, changing
                        ' the template does not change runs that were already filled.
                        .Rate = defaultumpRate.DefaultRate
                        .ReworkRunId = runId
                        ' SaveRecord runs ValidateRecord, so a template role with zero units or a
                        ' zero rate fails here and rolls back the whole batch.
                        result = .SaveRecord()
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            Throw New Exception(result.ErrorMessage)
                        End If
                    End With
                Next
                trans.Commit()
            End Using
            Me.mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Me.mSysArgs.ObjectEvents.CacheDrop()
            ' Every failure, including a validation failure turned into an exception above, comes
            ' back as Fatal with only the message text.
            Return New MethodResult(IMethodResult.MethodResultStatus.Fatal, ex.Message)
        End Try


    End Function

End Class
