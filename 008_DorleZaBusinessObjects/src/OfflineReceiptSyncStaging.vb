' Maps one row of the OfflineReceiptSyncStaging table onto a business object whose values live in
' a single DataRow (mDataRow), and supplies the SQL, parameters, filters and list queries used to
' open, save, delete and reactivate it. Most public operations first look at mSysArgs.ClientType:
' for Snapi and WinSnap clients the work goes to DalvaVanProvider and the local SQL path is not
' used. On the local path a save validates and checks the ConcurTimeStamp stamp, then runs an
' INSERT or a stamp-guarded UPDATE, then copies the new identity and stamp back into the row
' before accepting changes. Deletion checks and removes child OfflineReceiptSyncError rows before
' this row, and reactivation restores this row and then asks for its children from a minute before
' its deleted date. The nested FilterArguments class holds filter values keyed by TABLE_NAME and
' FieldNames constants, and each new instance starts with a default DeletedDate parameter.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.DapperObjects
Imports Z.BulkOperations
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.Text
Imports System.Data.Common
Imports System.Data.SqlDbType
Imports DorleZa.Models
Imports System.Data.SqlClient

<DataContract()>
Partial Public Class OfflineReceiptSyncStaging
    Inherits Torvovia.Core.BaseBusinessClass


    ''' <summary>
    ''' Returns this table's nested FilterArguments, so any filter obtained this way already carries
    ''' the default DeletedDate parameter that its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property's member name into the column name used in filter expressions. "ID"
    ''' goes through FieldNames.Id, which equals OfflineReceiptSyncStagingId. Any member not listed
    ''' throws NotSupportedException; for example, the OfflineReceiptSyncStatus or InwardsReceipt
    ''' navigation properties, or UniqueDescription, cannot be used in a filter.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case NameOf(SerializedXmlData) : Return FieldNames.SerializedXmlData
            Case NameOf(OfflineReceiptSyncStatusId) : Return FieldNames.OfflineReceiptSyncStatusId
            Case NameOf(DeletedDate) : Return FieldNames.DeletedDate
            Case NameOf(CreatedDateTime) : Return FieldNames.CreatedDateTime
            Case NameOf(ConcurTimeStamp) : Return FieldNames.ConcurTimeStamp
            Case NameOf(InwardsReceiptId) : Return FieldNames.InwardsReceiptId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Const DISPLAY_FIELDNAME As String = "SerializedXmlData"
    Public SkipDbUniquesness As Boolean
#Region "UI Code"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Instance Overrides"
    ''' <summary>
    ''' Returns UniqueDescription, which is the stored SerializedXmlData text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder is still empty when the length test runs, so no separator is added and the
    ''' result is the SerializedXmlData value alone.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.SerializedXmlData)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' The find column and the display column (DisplayMember) are both the serialized XML column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key column and the ValueMember are both OfflineReceiptSyncStagingId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.OfflineReceiptSyncStagingId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.OfflineReceiptSyncStagingId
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
#End Region
#Region "Persistant Properties"
    ''' <summary>
    ''' Reads the key column as a boxed value and returns 0 when the column holds DBNull. Setting
    ''' Nothing or DBNull stores DBNull. A new row starts at 0 because of the column default in
    ''' mDataTableInit, and SaveRecord, RecordData and OpenRecord all treat 0 as "no record yet".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.OfflineReceiptSyncStagingId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.OfflineReceiptSyncStagingId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.OfflineReceiptSyncStagingId) = DBNull.Value
            Else
                mDataRow(FieldNames.OfflineReceiptSyncStagingId) = Value
            End If
        End Set
    End Property

    <DisplayName("Serialized Xml Data"), RadPropertyKey(TABLE_NAME, FieldNames.SerializedXmlData), DataType(DataType.MultilineText), Required(ErrorMessage:="Serialized Xml Data is required")>
    Public Property SerializedXmlData As String
        Get
            ' Reads through DISPLAY_FIELDNAME, which names the same column as
            ' FieldNames.SerializedXmlData.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' The VB Trim removes leading and trailing spaces before storing, so "  <r/> " is
            ' saved as "<r/>". Trim of Nothing gives an empty string, which ValidateRecord then
            ' reports as missing.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Offline Receipt Sync Status"), RadPropertyKey(TABLE_NAME, FieldNames.OfflineReceiptSyncStatusId), Required(ErrorMessage:="Offline Receipt Sync Status is required"), UIHint("DDLOfflineReceiptSyncStatuss"), RadListFilter(True, 0)>
    Public Property OfflineReceiptSyncStatusId() As Integer
        Get
            ' The column defaults to 0 in mDataTableInit, and ValidateRecord rejects 0, so a new
            ' record must have a status set before it can be saved.
            Return CType(mDataRow(FieldNames.OfflineReceiptSyncStatusId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.OfflineReceiptSyncStatusId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the related status object. It is created lazily on the same mSysArgs and
    ''' transaction, and it is reloaded only when its ID no longer matches
    ''' OfflineReceiptSyncStatusId.
    ''' </summary>
    Private _offlineReceiptSyncStatus As OfflineReceiptSyncStatus
    ''' <summary>
    ''' Keeps one status object per instance. On first read it is created and AddNew is called on
    ''' it. After that, a mismatch with OfflineReceiptSyncStatusId either resets it (when the id is
    ''' -1) or reopens it by id. For example, if the status id is 3 and the cached ID is 0,
    ''' OpenRecord(3) runs; if the next read still sees 3, no query is made.
    ''' </summary>
    Public ReadOnly Property OfflineReceiptSyncStatus As OfflineReceiptSyncStatus
        Get
            If _offlineReceiptSyncStatus Is Nothing Then
                _offlineReceiptSyncStatus = New OfflineReceiptSyncStatus(mSysArgs, mDbTransaction)
                _offlineReceiptSyncStatus.AddNew()
            End If
            With _offlineReceiptSyncStatus
                ' CInt converts the boxed ID of the related object, so the comparison is integer
                ' against integer.
                If CInt(.ID) <> Me.OfflineReceiptSyncStatusId Then
                    If Me.OfflineReceiptSyncStatusId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(Me.OfflineReceiptSyncStatusId)
                        If myResult.Result <> MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts over
                            ' with a new object instead of reusing the one whose open failed.
                            _offlineReceiptSyncStatus = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _offlineReceiptSyncStatus
        End Get
    End Property

    ''' <summary>
    ''' Stores the soft-delete date and keeps the base class's RecordIsDeleted flag in step with it.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            ' A default DateTime (what Nothing gives for a Date in VB) is turned into
            ' Constants.EmptyDateValue. Assigning Nothing therefore marks the record as not
            ' deleted, the same as assigning the empty value.
            If Value = New DateTime() Then
                Value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted becomes True for any date other than EmptyDateValue. Every
            ' assignment recomputes it, so clearing the date also clears the flag.
            MyBase.RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. It returns the DateTime default when the column is DBNull. AddNew writes Date.Now
    ''' into this column locally, but the INSERT column list does not include it, so that local
    ''' value is not sent on insert.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the column is DBNull, as on a new row before its first insert fills it
    ''' from the output parameter. The bytes held here are what the UPDATE's WHERE clause and
    ''' IsTimeStampCurrent compare against the database.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    <DisplayName("Inwards Receipt"), RadPropertyKey(TABLE_NAME, FieldNames.InwardsReceiptId), Required(ErrorMessage:="Inwards Receipt is required"), UIHint("DDLInwardsReceipts"), RadListFilter(True, 0)>
    Public Property InwardsReceiptId() As Integer
        Get
            ' The column defaults to -1 in mDataTableInit. The InwardsReceipt property treats -1
            ' as "no receipt", and ValidateRecord reports only 0 as missing.
            Return CType(mDataRow(FieldNames.InwardsReceiptId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.InwardsReceiptId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the related receipt object, created and refreshed the same way as the status cache
    ''' above.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt
    ''' <summary>
    ''' Loads the related receipt on demand, using the same lazy pattern as
    ''' OfflineReceiptSyncStatus. The -1 default from mDataTableInit resets the cached receipt with
    ''' AddNew instead of opening record -1. A failed open clears the cache and throws
    ''' ApplicationException with the open result's error message.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If
            With _inwardsReceipt
                If CInt(.ID) <> Me.InwardsReceiptId Then
                    If Me.InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult = .OpenRecord(Me.InwardsReceiptId)
                        If myResult.Result <> MethodResultStatus.Success Then
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property


#End Region
#Region "Properties"
    ''' <summary>
    ''' Runs a new child query on every read; nothing is cached. It passes CInt(ID), which is 0 for
    ''' an unsaved record, and Constants.EmptyDateValue as the deleted-date argument.
    ''' </summary>
    Public ReadOnly Property OfflineReceiptSyncErrors As List(Of OfflineReceiptSyncError)
        Get
            Dim obj = New OfflineReceiptSyncError(mSysArgs, mDbTransaction)
            Return obj.ListAsOfflineReceiptSyncErrorsByOfflineReceiptSyncStagingId(CInt(ID), Constants.EmptyDateValue)
        End Get
    End Property
#End Region
#Region "Instance Functions"
    ''' <summary>
    ''' Starts a new record. It marks the object new, resets OldId to 0, clears the deleted flag and
    ''' replaces mDataRow with a fresh row carrying the table defaults. It then stamps
    ''' CreatedDateTime from the local clock and sets DeletedDate to the empty value. The cached
    ''' related objects are not reset here, but their getters recheck the ids on each read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.OfflineReceiptSyncStagingId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without running a query. Any other value becomes an Id "="
    ''' filter that is passed to the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a throwaway object only to get a row carrying this table's column defaults from its
    ''' mDataTable. That row is passed, with the full field list from FieldNames.ToArray, to the
    ''' base three-argument InitDataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim emptyDataRow As System.Data.DataRow = New OfflineReceiptSyncStaging(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, emptyDataRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function
    ''' <summary>
    ''' CInt of Nothing is 0 in VB, so both Nothing and 0 return SysArgMissing without a query. A
    ''' value CInt cannot convert throws. Any other id becomes an Id "=" filter for
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.SysArgMissing, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Saves in this order: validate, check concurrency, skip if nothing changed, run the INSERT or
    ''' UPDATE, copy back the id and stamp, audit, accept changes, broadcast. The add or update
    ''' action is chosen from mbIsNew before the save, because mbIsNew is cleared once the save
    ''' succeeds. A failure at any step returns a result without clearing mbIsNew or changing OldId,
    ''' so a retry runs the same kind of statement again.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myResult As IMethodResult = New MethodResult
        Dim mySoftAction As IObjectEvents.zalbeRexAction
        If mbIsNew = True Then
            mySoftAction = IObjectEvents.zalbeRexAction.add
        Else
            mySoftAction = IObjectEvents.zalbeRexAction.update
        End If

        ' Snapi and WinSnap clients hand the whole save to DalvaVanProvider and return at once.
        ' None of the local validation, concurrency check, HasChanges shortcut or audit below runs
        ' for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Snapi, ISystemArguments.ClientTypeIndex.WinSnap
                Dim myGenericResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myGenericResult.ErrorMessage) Then
                    If broadCastEvents = True Then  'If we choose then send the edit message 
                        Broadcast(mySoftAction, Me.ID)                  'Broadcast the save data change
                    End If
                    myGenericResult.Result = MethodResultStatus.Success
                Else
                    myGenericResult.Result = MethodResultStatus.GenericDBError
                End If
                myResult = myGenericResult
                Return myResult
        End Select

        ' Cleared at the start of each local save, so the flag only reflects this call. It is set
        ' again only when the UPDATE affects no rows.
        ReOpenRequired = False
        'Get the list of functional validations (e.g. If mbIsNew=False Then mustn't change Parentid).  There aren't generally any.
        Dim myValidations = ValidateRecord()
        ' Adds a concurrency error when the held stamp no longer matches the database. Any error,
        ' functional or concurrency, is returned before a command is built, so nothing is written.
        ValidateRecordUsingDatabase(myValidations)
        If myValidations.Count > 0 Then
            Return New MethodResult(myValidations)
        End If
        ' With nothing changed, the method returns Success without SQL, audit or broadcast, and
        ' mbIsNew and OldId stay as they were.
        If HasChanges = False Then
            Return New MethodResult(MethodResultStatus.Success)
        End If

        Try


            ' The helper chooses INSERT or UPDATE from mbIsNew. mbIsNew is also passed as
            ' bIsInsert, so the statement and the direction of the stamp parameter always agree.
            Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            Dim recordsAffected = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            ' The UPDATE's WHERE clause needs both OldId and the held stamp, so zero rows means
            ' the row was changed or removed after it was read. ReOpenRequired tells the caller to
            ' reload before trying again.
            If recordsAffected = 0 Then
                ReOpenRequired = True
                Return New MethodResult(MethodResultStatus.BadConcurrency)
            Else

                If mbIsNew = True Then
                    ' ReturnId is filled by SCOPE_IDENTITY() in the insert batch. Writing it into
                    ' the key column gives this object its new ID before OldId is copied from it
                    ' below.
                    mDataRow(FieldNames.OfflineReceiptSyncStagingId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                End If
                ' The literal is never empty, so the new stamp is always copied from the output
                ' parameter. The next UPDATE must send this value, or its WHERE clause will match
                ' no rows.
                If "ConcurTimeStamp".Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                SaveRecordAudit(mySoftAction)

                ' AcceptChanges runs after SaveRecordAudit, so the audit is done while the row
                ' still holds its pending changes. After this call the current values become the
                ' row's original values.
                mDataRow.AcceptChanges()

                If broadCastEvents = True Then  'If we choose then send the edit message
                    Broadcast(mySoftAction, Me.ID)                  'Broadcast the save data change
                End If
                ' OldId becomes @WhereId in the next UPDATE and the Id in IsTimeStampCurrent's
                ' filter, so it must follow the ID that was just saved.
                Me.OldId = Me.ID
                mbIsNew = False     'Flag we are no longer a new record
                myResult.Result = MethodResultStatus.Success
                Return myResult

            End If
        Catch ex As Exception
            ' Any exception from building or running the command becomes a failed result carrying
            ' that exception. The row, mbIsNew and OldId are left as they were before the command
            ' ran.
            myResult = New MethodResult("Error Saving Offline Receipt Sync Staging", ex)
        End Try


        Return myResult
    End Function

#Region "SaveCheckedListData"



    ''' <summary>
    ''' Applies a checked list. Remote clients hand the whole operation to DalvaVanProvider.
    ''' Locally, checked values are handled first with blank record inserts, then unchecked values
    ''' with deletes, and the first failed save or delete ends the call with that result. Empty
    ''' arrays do no database work and return Success.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Snapi, ISystemArguments.ClientTypeIndex.WinSnap
                Dim myGenericResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myGenericResult.ErrorMessage) Then
                    myGenericResult.Result = MethodResultStatus.Success
                Else
                    myGenericResult.Result = MethodResultStatus.GenericDBError
                End If
                Return myGenericResult
        End Select

        Dim intParentId As Integer = CInt(parentId)

        'Get reference to QueryCriteria to allow us to find which records to delete
        Dim qc = New OfflineReceiptSyncStaging.FilterArguments

        'First insert are new values
        With qc
            Dim value As Integer
            ' For each checked entry the filter is cleared and RecordExists decides whether AddNew
            ' runs and a record is saved with broadcasting turned off.
            For idx As Integer = 0 To checkedValues.Length - 1
                value = CInt(checkedValues(idx))
                .ClearFilterParameters()
                If RecordExists(qc) = False Then
                    AddNew()
                    Dim myResult = SaveRecord(False)
                    If myResult.Result <> MethodResultStatus.Success Then
                        Return myResult
                    End If
                End If
            Next
            'Now to delete
            For idx As Integer = 0 To unCheckedValues.Length - 1
                ' Each unchecked entry becomes an Id "=" filter. Only ids that RecordExists finds
                ' are deleted.
                value = CInt(unCheckedValues(idx))
                .ClearFilterParameters()
                .Id("=") = value
                If RecordExists(qc) = True Then
                    ' EnforceDelete is set on this instance and stays True after the method
                    ' returns. That changes later calls to DeleteRecord, DeleteChildren and
                    ' GetDeleteFilterArguments on the same object.
                    Me.EnforceDelete = True
                    ' Deletes through the filter with broadcasting off and warnings ignored, so
                    ' child-record warnings do not stop an unchecked entry from being removed.
                    Dim myResult = DeleteRecordsByFilterArguments(qc, False, True)
                    If myResult.Result <> MethodResultStatus.Success Then
                        Return myResult
                    End If
                End If
            Next
        End With

        Return New MethodResult(MethodResultStatus.Success)
    End Function

#End Region

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen from mbIsNew. bIsInsert only decides the direction of the stamp
    ''' parameter in SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew = True Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function
    Protected Overloads Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("INSERT INTO [dbo].[OfflineReceiptSyncStaging](")
        mySQL.Append(DISPLAY_FIELDNAME)
        mySQL.Append(", OfflineReceiptSyncStatusId")
        mySQL.Append(", DeletedDate")
        mySQL.Append(", InwardsReceiptId")
        mySQL.Append(") VALUES(")
        mySQL.Append(" @SerializedXmlData")
        mySQL.Append(", @OfflineReceiptSyncStatusId")
        mySQL.Append(", @DeletedDate")
        mySQL.Append(", @InwardsReceiptId")
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncStaging] WHERE OfflineReceiptSyncStagingId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySQL.ToString)
    End Function

    Protected Overloads Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("UPDATE [dbo].[OfflineReceiptSyncStaging] SET ")
        mySQL.Append(SaveRecordUpdateSQLGet())
        mySQL.Append(" WHERE OfflineReceiptSyncStagingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OfflineReceiptSyncStaging] WHERE OfflineReceiptSyncStagingId=@WhereId")
        Dim myCmd = myDb.GetSqlStringCommand(mySQL.ToString)
        ' @WhereId is bound to OldId, not ID, so the row that was read is the one updated even if
        ' the key column in mDataRow has been changed.
        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, Me.OldId)
        Return myCmd
    End Function
    ''' <summary>
    ''' Adds one input parameter per written column. Their names match the @ placeholders in both
    ''' statements; DISPLAY_FIELDNAME gives "SerializedXmlData". The stamp parameter is added
    ''' through a cast to SqlCommand, so the Database object must produce SQL Server commands, or
    ''' the CType throws InvalidCastException.
    ''' </summary>
    Protected Overloads Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.SerializedXmlData)
        myDb.AddInParameter(myDbCommand, "OfflineReceiptSyncStatusId", DbType.Int32, Me.OfflineReceiptSyncStatusId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, Me.InwardsReceiptId)
        'Add concurtimestamp parameters
        Dim sqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", Binary, 14)
        ' On insert the stamp is output only and is filled by the batch's SELECT. On update it is
        ' InputOutput: the held bytes go into the WHERE comparison, and the SELECT writes the new
        ' stamp back into the same parameter.
        If bIsInsert = True Then
            sqlParameter.Direction = ParameterDirection.Output
        Else
            sqlParameter.Direction = ParameterDirection.InputOutput
            sqlParameter.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is an output parameter for both statements. SaveRecord reads it only for
        ' inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks every rule and collects all failures, so a caller sees every missing field at once.
    ''' For example, empty XML text, status 0 and receipt -1 give two results, one for
    ''' SerializedXmlData and one for the status; -1 is not reported because only 0 is tested.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim myResults = New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.SerializedXmlData) Then myResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Serialized Xml Data must be specified."))
        If Me.OfflineReceiptSyncStatusId = 0 Then myResults.Add(New ValidateRecordResult(FieldNames.OfflineReceiptSyncStatusId, "Offline Receipt Sync Status must be specified."))
        If Me.InwardsReceiptId = 0 Then myResults.Add(New ValidateRecordResult(FieldNames.InwardsReceiptId, "Inwards Receipt must be specified."))
        Return myResults
    End Function

    ''' <summary>
    ''' Message text that ValidateRecordUsingDatabase attaches to the ConcurTimeStamp field when the
    ''' stamp check fails.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Appends to the list passed in instead of returning a new one, so the concurrency error ends
    ''' up beside ValidateRecord's results and SaveRecord returns them together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Validate record before save based on current database record.  So no need to call validateRecordCrossDB
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' The literal is never empty, so the early True return is never taken. The filter pairs OldId
    ''' with the held stamp, and the base overload decides whether such a row still exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
    ''' <summary>
    ''' Deletes one record. Remote clients go through DalvaVanProvider. Locally the record is opened
    ''' into this instance, its dependants are checked and its children are deleted, then the row
    ''' delete runs, followed by the audit and an optional broadcast. Only a boxed Integer zero
    ''' matches the first test: a Long 0 passes it and then fails in OpenRecord, where CInt turns it
    ''' into 0 and SysArgMissing is returned.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.SysArgMissing, "Unable to delete " & Me.ClassNameAsWords & " & record where OfflineReceiptSyncStagingId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Snapi, ISystemArguments.ClientTypeIndex.WinSnap
                Dim myGenericResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myGenericResult.ErrorMessage) Then
                    If broadCastEvents = True Then  'If we choose then send the edit message 
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)                  'Broadcast the save data change
                    End If
                    myGenericResult.Result = MethodResultStatus.Success
                Else
                    myGenericResult.Result = MethodResultStatus.GenericDBError
                End If
                ' Assigning to the function name and then leaving with Exit Function returns the
                ' provider's result; the local steps below do not run.
                DeleteRecord = myGenericResult
                Exit Function
        End Select

        Try

            ' The record is opened into this instance, so mDataRow is replaced by the row being
            ' deleted, and that row is what the audit later sees.
            Dim myOpenResult = Me.OpenRecord(value)   'Find the record the action is referring to
            ' A record whose DeletedDate is before the server date counts as already deleted, and
            ' Success is returned with nothing else done, unless EnforceDelete is set.
            If myOpenResult.Result = MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(MethodResultStatus.Success)
            If myOpenResult.Result <> MethodResultStatus.Success Then Return myOpenResult 'If this record doesn't exist on the database then flag this is the error

            ' Always passes True for ignoreWarnings, so the child-count warning from
            ' DeleteRecordOK never blocks this delete on the local path.
            myOpenResult = Me.DeleteRecordOK(value, True)   'Determine whether there are any other tables that this record should be used on before delete allowed
            If myOpenResult.Result <> MethodResultStatus.Success Then
                Return myOpenResult
            End If
            ' Children are deleted first, with the same broadcast and warning settings. If a
            ' reference still remains, the row delete below raises SQL Server error 547, which is
            ' handled in the Catch block.
            myOpenResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myOpenResult.Result <> MethodResultStatus.Success Then Return myOpenResult

            Dim FilterArguments As New FilterArguments
            With FilterArguments
                .ClearFilterParameters()
                .Id("=") = value
                ' The delete command is built from an Id "=" filter. The affected-row count is not
                ' checked; RecordIsDeleted, the audit and the optional broadcast follow whenever
                ' the command does not throw.
                Using myDbCommand = CreateDeleteDbCommand(FilterArguments)
                    Dim recordsAffected = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                MyBase.RecordIsDeleted = True
                DeleteRecordAudit()
                If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)
            End With
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            'See if violation of foreign key constraint 
            If TypeOf (ex) Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                'Not much we can do - inform user that record re-linking is required.
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Offline Receipt Sync Staging' Record: " & ex.Message, ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reports what would be affected by deleting this id. The result starts as SysArgMissing and
    ''' becomes Success only when there is no error and either there is no warning or warnings are
    ''' ignored. For example, with two child error records and ignoreWarnings False, it returns
    ''' SysArgMissing with a warning that the staging record is assigned to 2 records of the child's
    ''' ClassNameAsWords.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim myResult = New MethodResult(MethodResultStatus.SysArgMissing)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Snapi, ISystemArguments.ClientTypeIndex.WinSnap
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = MethodResultStatus.Success
                Else
                    myResult.Result = MethodResultStatus.SysArgMissing
                End If
                Return myResult
        End Select
        Dim myClassNameAsWords = Me.ClassNameAsWords  'User friendly class name
        'Any deletion of a record may be used on other records.  Here is where checking should be performed
        'And you can create on the fly sql to establish records that reference this.   This includes items such as transbank
        'But the transaction can be made by other 
        'Everything else is just a warning

        'Careful here to ensure that sub object's  enforce delete isn't used at the wrong time.


        'We will consider OfflineReceiptSyncErrors to be part of this table and hence only warnings
        Dim subObj = New OfflineReceiptSyncError(mSysArgs, mDbTransaction)
        ' The child count uses the local clock (Date.Now) as its deleted-date argument, whereas
        ' DeleteRecord compares against the server date.
        Dim recordCount = subObj.RecordCountByOfflineReceiptSyncStagingId(CInt(value), Date.Now)
        If recordCount > 0 Then myResult.WarningMessage &= myClassNameAsWords & " is currently assigned to " & recordCount & " " & subObj.ClassNameAsWords & " record(s)." & vbCrLf
        ' Checks run in this order: errors first, then ignoreWarnings, then warnings. With
        ' ignoreWarnings True, a new Success result is returned and any warning text is dropped.
        If Len(myResult.ErrorMessage) > 0 Then Return myResult
        If ignoreWarnings = True Then Return New MethodResult(MethodResultStatus.Success)
        If Len(myResult.WarningMessage) > 0 Then Return myResult

        myResult.Result = MethodResultStatus.Success 'Great no worries - situation normal - all fields nice and clean captain.
        Return myResult
    End Function
    ''' <summary>
    ''' Passes a new instance built from mSysArgs alone, so that instance carries no mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New OfflineReceiptSyncStaging(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' The new filter carries only what its constructor adds, the default DeletedDate parameter.
    ''' Deletes run with broadcasting off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs = New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Deletes child error rows through a new OfflineReceiptSyncError on the same transaction. This
    ''' object's EnforceDelete is copied to it, so an enforced parent delete is also enforced for
    ''' the children. Any exception becomes a failed result instead of being thrown.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim myResult = (New OfflineReceiptSyncError(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}).DeleteRecordsByOfflineReceiptSyncStagingId(CInt(value), broadCastEvents, ignoreWarnings)
            If myResult.Result <> MethodResultStatus.Success Then Return myResult
            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Offline Receipt Sync Staging", ex)
        End Try
    End Function


    ''' <summary>
    ''' When EnforceDelete is set, the new filter is cleared before the caller adds its own
    ''' condition. Otherwise it keeps what its constructor added, including the default DeletedDate
    ''' parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs = New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes every row with the given status, through a filter shaped by
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByOfflineReceiptSyncStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        With filterArgs
            .OfflineReceiptSyncStatusId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' Deletes every row for the given inwards receipt, through a filter shaped by
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        With filterArgs
            .InwardsReceiptId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Aim here is to re-activate all records that were deleted in the same batch as this record
        'Therefore we must delete records that were deleted 1 minute before or after this one and re-activate any deleted children
        'Note however that this new flagging pattern deleted 'children' here are those records referred to from other tables.
        'The simple fact that a record is deleted doesn't necessarily make children's record elsewhere delete, but rather the system 
        'Won't allow us to delete the parent records unless the children are first deleted.
        If Not String.IsNullOrWhiteSpace("DeletedDate") Then
            ' The literal check is never false, so this block always runs. A separate object is
            ' used, so this instance's row and flags are not changed by the reactivation. A failed
            ' open or save throws ApplicationException with the result's message.
            Dim myObj = New OfflineReceiptSyncStaging(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = myObj.OpenRecord(value)
            If result.Result <> MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
            ' The deleted date minus one minute is captured before it is cleared. For example, a
            ' record deleted at 10:15:30 passes 10:14:30 to ReActivateChildRecords.
            Dim originalDeletedDate = myObj.DeletedDate.AddMinutes(-1)
            ' Setting the empty date also clears RecordIsDeleted through the DeletedDate setter
            ' before the save.
            myObj.DeletedDate = Constants.EmptyDateValue
            result = myObj.SaveRecord()
            If result.Result <> MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As DateTime)
        'This is the 'child' or referring records from other functions that were deleted when this record was deleted.

        Dim myObj = New OfflineReceiptSyncError(mSysArgs, mDbTransaction)
        ' Lists this record's child error rows, passing the adjusted date as the deleted-date
        ' argument, and calls ReActivateRecord on each one with that child's own ID.
        Dim myChildren = myObj.ListAsOfflineReceiptSyncErrorsByOfflineReceiptSyncStagingId(CInt(value), originalDeletedDate)
        For Each myRecord In myChildren
            myRecord.ReActivateRecord(myRecord.ID)
        Next myRecord
    End Sub

    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Function OfflineReceiptSyncStagings() As IQueryable(Of OfflineReceiptSyncStaging)
        Return OfflineReceiptSyncStagings(New FilterArguments())
    End Function

    ''' <summary>
    ''' Runs one query with the full open-record column list and turns each returned row into its
    ''' own object on the same transaction through OpenRecordByDataRow. The IQueryable wraps an
    ''' in-memory array, so any further LINQ operators run in memory, not in SQL.
    ''' </summary>
    Private Function OfflineReceiptSyncStagings(ByVal filterArgs As IFilterArguments) As IQueryable(Of OfflineReceiptSyncStaging)
        Dim myList = New List(Of OfflineReceiptSyncStaging)
        Dim myDataTable As DataTable
        Dim myObj As OfflineReceiptSyncStaging
        Dim selectSql = FieldNames.OpenRecordSelect
        Dim whereSql = String.Empty
        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each myRow As DataRow In myDataTable.Rows
            myObj = New OfflineReceiptSyncStaging(mSysArgs, mDbTransaction)
            myObj.OpenRecordByDataRow(myRow)
            myList.Add(myObj)
        Next
        Return myList.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Create datatable based on filter specified 
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            ' Remote clients get the list from DalvaVanProvider, and the SQL below is not used for
            ' them.
            Case ISystemArguments.ClientTypeIndex.Snapi, ISystemArguments.ClientTypeIndex.WinSnap
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBy As String
        ' Only an empty OptionalStringArgument is accepted; any other value throws
        ' SystemException. LIST_SQL uses an inner join to InwardsReceipt, so staging rows without
        ' a matching receipt are left out of the list.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE clause is built from every parameter on the filter, including the default
        ' DeletedDate one unless it was cleared.
        Dim whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        'so when FetchListForComboControl() this function just one variable, call FetchListForComboControl(New FilterArguments())
        'so now when FetchListForComboControl(filterArgs As IFilterArguments), create varriables here from selectSql to optionalStringArgument 
        'and at the of this fuction call FetchListForComboControl(filterArgs As IFilterArguments, selectSql As String, whereSql As String, orderBySql As String, groupBy As String)
        'Because of same number varriables, so that they are the same function

        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBy As String

        'optionalStringArgument is the 7th parameter for Select statement.  E.g."Select OrderId[ID], OrderNumber as[Order], OrderValue" 
        'So to make one sql for ComboControl we need to put the ID and value on the top. 
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBySql = ""
                ' The key is aliased to [ID] and comes first, followed by the display column. The
                ' ORDER BY on the next assignment replaces the empty string set above and sorts by
                ' the XML text in ascending order.
                selectSql = "SELECT " &
                              " [dbo].[OfflineReceiptSyncStaging].OfflineReceiptSyncStagingId As [ID], [dbo].[OfflineReceiptSyncStaging].SerializedXmlData AS [Serialized Xml Data] FROM [dbo].[OfflineReceiptSyncStaging]"
                orderBySql = " ORDER BY [dbo].[OfflineReceiptSyncStaging].SerializedXmlData ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBy)

    End Function

    ''' <summary>
    ''' Starts with an empty column list, expands it through GetMappedFieldNames, and checks that
    ''' row against the table with IsRecordUniqueInDataTable using those columns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim myColumns = New String() {}
        'Here modify myColumns with additional columns to consider for uniqueness
        myColumns = Me.GetMappedFieldNames(myColumns)
        Return IsRecordUniqueInDataTable(datTable, row, myColumns)
    End Function

    ''' <summary>
    ''' Passes an empty string as the ORDER BY text, so this overload adds no ordering of its own.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim selectCurrentFieldsSql = String.Empty
        Return Me.FetchList(filterArgs, selectCurrentFieldsSql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments, which brings in the default
    ''' DeletedDate parameter. The select uses inner joins to both the status and receipt tables, so
    ''' rows missing either are not returned, and CreatedDateTime is not in the column list.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim selectSql As String
        Dim groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[OfflineReceiptSyncStaging].OfflineReceiptSyncStagingId AS [ID], " &
                            "[dbo].[OfflineReceiptSyncStaging].SerializedXmlData AS [Serialized Xml Data], " &
                            "[dbo].[OfflineReceiptSyncStatus].OfflineReceiptSyncStatusId, " &
                            "[dbo].[OfflineReceiptSyncStatus].OfflineReceiptSyncStatusDescription AS [Offline Receipt Sync Status], " &
                            "[dbo].[OfflineReceiptSyncStaging].DeletedDate AS [Deleted Date], " &
                            "[dbo].[OfflineReceiptSyncStaging].ConcurTimeStamp AS [Concur Time Stamp], " &
                            "[dbo].[InwardsReceipt].InwardsReceiptId, " &
                            "[dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt] " &
                            "FROM [dbo].[OfflineReceiptSyncStaging]  INNER JOIN dbo.[OfflineReceiptSyncStatus] ON [dbo].[OfflineReceiptSyncStaging].[OfflineReceiptSyncStatusId] = dbo.[OfflineReceiptSyncStatus].[OfflineReceiptSyncStatusId] INNER JOIN dbo.[InwardsReceipt] ON [dbo].[OfflineReceiptSyncStaging].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId]"
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBy)
    End Function

    ''' <summary>
    ''' Named fetches are served only through DalvaVanProvider. Local clients always get an exception
    ''' naming the fetch.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Snapi, ISystemArguments.ClientTypeIndex.WinSnap
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function


    ''' <summary>
    ''' Local clients get False and a message naming the method in errmsg; no exception is thrown.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Snapi, ISystemArguments.ClientTypeIndex.WinSnap
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same split as the string overload: the DataSet goes to DalvaVanProvider for remote clients,
    ''' and local clients get False with an explanatory errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Snapi, ISystemArguments.ClientTypeIndex.WinSnap
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


    Public Function ListAsOfflineReceiptSyncStagings() As List(Of OfflineReceiptSyncStaging)
        ' Passes Nothing as the filter, unlike OfflineReceiptSyncStagings(), which passes a new
        ' FilterArguments carrying the default DeletedDate parameter.
        ListAsOfflineReceiptSyncStagings = ListAsOfflineReceiptSyncStagings(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows the same way as the private IQueryable version, but returns the List itself, so
    ''' callers can add to it or remove from it.
    ''' </summary>
    Public Function ListAsOfflineReceiptSyncStagings(ByVal filterArgs As IFilterArguments) As List(Of OfflineReceiptSyncStaging)
        Dim myList = New List(Of OfflineReceiptSyncStaging)
        Dim myDataTable As DataTable
        Dim myObj As OfflineReceiptSyncStaging
        Dim selectSql = FieldNames.OpenRecordSelect
        Dim whereSql = String.Empty
        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each myRow As DataRow In myDataTable.Rows
            myObj = New OfflineReceiptSyncStaging(mSysArgs, mDbTransaction)
            myObj.OpenRecordByDataRow(myRow)
            myList.Add(myObj)
        Next
        Return myList
    End Function

#Region "CreateQueryByOfflineReceiptSyncStatus"
    ''' <summary>
    ''' The DeletedDate filter uses &gt;=. A row deleted at 09:00 matches an 08:59 argument but not
    ''' a 09:01 one, so the date argument decides which soft-deleted rows are included.
    ''' </summary>
    Public Function OfflineReceiptSyncStagingsByOfflineReceiptSyncStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OfflineReceiptSyncStaging)
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStatusId("=") = value
        Return OfflineReceiptSyncStagings(filterArgs)
    End Function

    ''' <summary>
    ''' Same status and deleted-date filter as above, returned as LIST_SQL's DataTable.
    ''' </summary>
    Public Function ListAsDataTableByOfflineReceiptSyncStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStatusId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Same status and deleted-date filter as above, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsOfflineReceiptSyncStagingsByOfflineReceiptSyncStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OfflineReceiptSyncStaging)
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStatusId("=") = value
        Return ListAsOfflineReceiptSyncStagings(filterArgs)
    End Function
    ''' <summary>
    ''' Same status and deleted-date filter as above, returned as the combo-box DataTable.
    ''' </summary>
    Public Function FetchListForComboControlByOfflineReceiptSyncStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStatusId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region "CreateQueryByDeletedDate"
    ''' <summary>
    ''' Only the DeletedDate &gt;= value condition is applied here.
    ''' </summary>
    Public Function OfflineReceiptSyncStagingsByDeletedDate(ByVal value As DateTime) As IQueryable(Of OfflineReceiptSyncStaging)
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return OfflineReceiptSyncStagings(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsOfflineReceiptSyncStagingsByDeletedDate(ByVal value As DateTime) As List(Of OfflineReceiptSyncStaging)
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsOfflineReceiptSyncStagings(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region "CreateQueryByInwardsReceipt"
    ''' <summary>
    ''' Filters by receipt id and DeletedDate &gt;= deletedDate, with the same date rule as the
    ''' status queries.
    ''' </summary>
    Public Function OfflineReceiptSyncStagingsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OfflineReceiptSyncStaging)
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return OfflineReceiptSyncStagings(filterArgs)
    End Function

    ''' <summary>
    ''' Same receipt and deleted-date filter as above, returned as LIST_SQL's DataTable.
    ''' </summary>
    Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Same receipt and deleted-date filter as above, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsOfflineReceiptSyncStagingsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of OfflineReceiptSyncStaging)
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsOfflineReceiptSyncStagings(filterArgs)
    End Function
    ''' <summary>
    ''' Same receipt and deleted-date filter as above, returned as the combo-box DataTable.
    ''' </summary>
    Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
    ''' <summary>
    ''' Counts through the base RecordCount using the same status and DeletedDate &gt;= filter as
    ''' the status list queries.
    ''' </summary>
    Public Function RecordCountByOfflineReceiptSyncStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OfflineReceiptSyncStatusId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after the value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows for one receipt whose DeletedDate is on or after deletedDate.
    ''' </summary>
    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

#End Region
#Region "New Objects"


    ''' <summary>
    ''' Each constructor calls the matching base constructor; the setup specific to this table is in
    ''' NewCommon below.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub
    ''' <summary>
    ''' Runs the base setup first, then sets the readable class name used in result messages and
    ''' turns on UsesDeletedDate for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub


#End Region
#Region "Database Functions"
    ''' <summary>
    ''' Column list for ListAsDataTable. It uses display aliases [Sync Data], [Sync Date] and
    ''' [Inwards Receipt], and an inner join to InwardsReceipt, but no join to the status table.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OfflineReceiptSyncStagingId, SerializedXmlData As [Sync Data], [dbo].[OfflineReceiptSyncStaging].CreatedDateTime AS [Sync Date], [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt] " &
                                     " FROM [dbo].[OfflineReceiptSyncStaging] INNER JOIN [dbo].[InwardsReceipt] ON [dbo].[InwardsReceipt].InwardsReceiptId = [dbo].[OfflineReceiptSyncStaging].InwardsReceiptId"

    ''' <summary>
    ''' Default ordering for ListAsDataTable: oldest CreatedDateTime first.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY [dbo].[OfflineReceiptSyncStaging].CreatedDateTime"

#End Region
#Region "XML Code"

    ''' <summary>
    ''' Holds the same text as FieldNames.OpenRecordSelect. Both must list every column that
    ''' mDataTableInit defines.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  OfflineReceiptSyncStagingId, SerializedXmlData, OfflineReceiptSyncStatusId, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptId FROM [dbo].[OfflineReceiptSyncStaging]"
    End Function

    ''' <summary>
    ''' The getter converts the row into a dictionary. The setter creates a row if none exists,
    ''' copies the dictionary in, and then rebuilds the state that depends on it. For example, a key
    ''' of 42 gives OldId 42 and an UPDATE on the next save, while a key of 0 marks the record new
    ''' so the next save inserts it.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = CType(mDataRow(FieldNames.OfflineReceiptSyncStagingId), Integer) = 0
            ' The deleted flag is recomputed from the copied DeletedDate, because the copy does
            ' not go through the DeletedDate setter.
            MyBase.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region
#Region "Table Management - Private Variables and Methods "

    ''' <summary>
    ''' Readable class name that NewCommon stores in ClassNameAsWords for messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Offline Receipt Sync Staging"  'Displays the name of the class in english
    ''' <summary>
    ''' Includes the schema and brackets. It is the table key for every filter parameter and
    ''' RadPropertyKey attribute in this class.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OfflineReceiptSyncStaging]"  'Name of the database and table

    ''' <summary>
    ''' Defines the in-memory columns and their defaults. The order matches FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'Purpose to initialize columns and defaults to data table.
        'Only used in new and execption when records cannot be found.
        mDataTable = New DataTable
        With mDataTable
            Dim objColumn As DataColumn
            objColumn = New DataColumn(FieldNames.OfflineReceiptSyncStagingId, GetType(System.Int32))
            ' A key of 0 is what OpenRecord, SaveRecord and RecordData treat as "not saved yet".
            objColumn.DefaultValue = 0 '0 means not a valid record
            .Columns.Add(objColumn)
            objColumn = New DataColumn(FieldNames.SerializedXmlData, GetType(System.String))
            ' Starts as an empty string, which ValidateRecord reports as missing until a value is
            ' set.
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)
            objColumn = New DataColumn(FieldNames.OfflineReceiptSyncStatusId, GetType(System.Int32))
            objColumn.DefaultValue = 0 '0 means not a valid record
            .Columns.Add(objColumn)
            objColumn = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            ' New rows start as not deleted.
            objColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(objColumn)
            objColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            ' No default is set, so a new row holds DBNull here until AddNew stamps it.
            .Columns.Add(objColumn)
            objColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            objColumn.DefaultValue = Nothing
            .Columns.Add(objColumn)
            objColumn = New DataColumn(FieldNames.InwardsReceiptId, GetType(System.Int32))
            ' Starts at -1, which the InwardsReceipt property treats as "no receipt" and handles
            ' with AddNew instead of OpenRecord.
            objColumn.DefaultValue = -1
            .Columns.Add(objColumn)
        End With
    End Sub

#End Region


End Class

#Region "Friendly Names"
Partial Public Class OfflineReceiptSyncStaging

    ''' <summary>
    ''' Every 'column' used in database for filtering should be listed here as a 'constant'.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Shadows the base Id. The getter ignores the operator argument and returns the stored
        ''' value, or 0 when none is set. The setter records both the value and the operator.
        ''' </summary>
        Public Shadows Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' The type's default is returned when no Id filter is set, so reading it never
                ' fails for an empty filter.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OfflineReceiptSyncStagingId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OfflineReceiptSyncStagingId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SerializedXmlData(Optional arithOperator As String = "=") As String
            Get
                ' Uses DISPLAY_FIELDNAME as the column key and returns "" when no XML filter is
                ' set.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property OfflineReceiptSyncStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OfflineReceiptSyncStatusId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OfflineReceiptSyncStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Most list and count methods set this with "&gt;=" and a cut-off date.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Use DeletedDateRange to restricts query to those records you have updated since your last check for updates
        ''' Or those you have added back in after deleting them (if those functions are used in this particular table)
        ''' On a record by record basis they will be updated/deleted only later then you have checked previously.
        ''' You mus set DeletedDate to DateTime.Minimum to show all.
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets a from–to range on the DeletedDate column through the base SetDateRange.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        <DisplayName("Created Date Time")>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Use CreatedDateTimeRange to restricts query to those records you have updated since your last check for updates
        ''' Or those you have added back in after deleting them (if those functions are used in this particular table)
        ''' On a record by record basis they will be updated/deleted only later then you have checked previously.
        ''' You mus set CreatedDateTime to DateTime.Minimum to show all.
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets a from–to range on CreatedDateTime through the base SetDateRange.
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Binary filter on the stamp. IsTimeStampCurrent pairs it with an Id filter to test
        ''' whether the row is unchanged.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Used by the receipt-based delete, list and count methods with "=".
        ''' </summary>
        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Sub New()
            MyBase.New()
            ' Each new filter adds a default DeletedDate parameter for this table, unless a caller
            ' later clears the parameters, as several methods here do before setting Id.
            MyBase.AddDefaultDeletedDateParameter(OfflineReceiptSyncStaging.TABLE_NAME, OfflineReceiptSyncStaging.FieldNames.DeletedDate)
        End Sub

    End Class
    ''' <summary>
    ''' Contacts all SQL names for table and for filters
    ''' </summary>

    Public Class FieldNames

        ''' <summary>
        ''' GetPropertysFieldName maps the "ID" property through this alias to the real key column.
        ''' </summary>
        Public Const Id As String = FieldNames.OfflineReceiptSyncStagingId               'Not a real field name, but makes all tables work the same way more of less
        Public Const OfflineReceiptSyncStagingId As String = "OfflineReceiptSyncStagingId"
        Public Const SerializedXmlData As String = "SerializedXmlData"
        Public Const OfflineReceiptSyncStatusId As String = "OfflineReceiptSyncStatusId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        ''' <summary>
        ''' The same text is returned by GetOpenRecordSelect. The private list loaders use this
        ''' constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OfflineReceiptSyncStagingId, SerializedXmlData, OfflineReceiptSyncStatusId, DeletedDate, CreatedDateTime, ConcurTimeStamp, InwardsReceiptId FROM [dbo].[OfflineReceiptSyncStaging]"
        ''' <summary>
        ''' Returns every column in mDataTableInit's order. InitDataRow and GetFieldNames both use
        ''' this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.OfflineReceiptSyncStagingId, FieldNames.SerializedXmlData, FieldNames.OfflineReceiptSyncStatusId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.InwardsReceiptId}
        End Function
    End Class

End Class
#End Region
