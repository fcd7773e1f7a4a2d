' Maps one row of the [dbo].[LocationRoomArea] table onto a business object whose field values all
' live in a single DataRow, mDataRow, built by mDataTableInit. A record is read through OpenRecord
' or RecordData, edited through the typed properties, and written by SaveRecord with hand-built
' INSERT or UPDATE SQL that carries a row timestamp for optimistic concurrency. Deletes go through
' DeleteRecordOK, then DeleteChildren, then a SQL delete, and ReActivateRecord clears DeletedDate
' to bring a record back. For web clients, save, delete, list and generic operations are handed
' whole to mSysArgs.DalvaVanProvider instead of touching the database. The nested FilterArguments
' and FieldNames classes supply the column names and filter parameters that every query and list
' method builds on.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

''' <summary>
''' State shared across members: mDataRow holds every column value, mbIsNew chooses INSERT or
''' UPDATE, and OldId is the key the UPDATE and timestamp checks look up. OldId must equal the
''' stored key whenever an existing record is saved. The lazily filled related-record fields below
''' are caches that are checked again against the current foreign key on every read.
''' </summary>
<DataContract()>
Public Class LocationRoomArea
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Besides naming the display member, this constant is the literal column name for
    ''' LocationRoomId in mDataRow, in the save parameters, in validation errors and in the
    ''' LocationRoomId filter. Changing its text would rename that column everywhere it is used.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LocationRoomId"
    Public Const ClassNameToText As String = "Location Room Area"
    ''' <summary>
    ''' Passed as the table key to every SetFilter, GetFilterValue and RadPropertyKey call, so
    ''' filter parameters are registered against this bracketed, schema-qualified form of the name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LocationRoomArea]"

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Reported by ValidateRecordUsingDatabase against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent finds that the stored row no longer carries this object's timestamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The column aliases here become the grid headers in ListAsDataTable. The primary key keeps
    ''' its raw name so that callers can still find it by its column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationRoomAreaId, LocationRoomAreaCode As [Location Room Area Code], LocationRoomId As [Location Room] FROM [dbo].[LocationRoomArea]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationRoomId"

    ''' <summary>
    ''' Hands base-class code the nested FilterArguments, so any filter it builds starts with the
    ''' default DeletedDate parameter added in that class's constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Turns a property named in a filter expression into its database column. Each supported name
    ''' maps to itself except ID, which becomes LocationRoomAreaId. A filter on X yields "X". A
    ''' filter on a navigation property such as LocationRoom, or on any name not listed, throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "LocationRoomAreaId"
            Case "LocationRoomAreaCode"
                Return "LocationRoomAreaCode"
            Case "LocationRoomId"
                Return "LocationRoomId"
            Case "LocationRoomOrientationId"
                Return "LocationRoomOrientationId"
            Case "LocationRoomDoorLocationId"
                Return "LocationRoomDoorLocationId"
            Case "X"
                Return "X"
            Case "Y"
                Return "Y"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "LocationRoomRowCodePositionId"
                Return "LocationRoomRowCodePositionID" 'note IDs are uppercase
            Case Else
                ' The message names the member, so a caller can see which property of the
                ' expression could not be translated.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#Region " Standard Class Routines "



    ''' <summary>
    ''' Returns False, which tells the framework's generic UI layer that this type does not take
    ''' part in it.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Both ToString and UniqueDescription come down to the stored code. Because the setter trims
    ''' its input, an area entered as " B2 " prints as "B2".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sbResult As New System.Text.StringBuilder
            If sbResult.Length > 0 Then sbResult.Append(", ")
            sbResult.Append(LocationRoomAreaCode)
            Return sbResult.ToString
        End Get
    End Property

    ''' <summary>
    ''' Code lookups search LocationRoomAreaCode, while DisplayMember, two properties below, shows
    ''' the LocationRoomId column. A bound list therefore shows the room id rather than the code.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "LocationRoomAreaCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "LocationRoomAreaId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "LocationRoomAreaId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property TableName As String
        Get
            Return LocationRoomArea.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    ''' <summary>
    ''' A DBNull key reads back as 0, the same value OpenRecord rejects and RecordData treats as a
    ''' new record. Assigning Nothing or DBNull stores DBNull, which then reads back as 0.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("LocationRoomAreaId")) Then
                Return 0
            Else
                Return mDataRow("LocationRoomAreaId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("LocationRoomAreaId") = DBNull.Value
            Else
                mDataRow("LocationRoomAreaId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims before storing, so leading and trailing spaces never reach the database or
    ''' the uniqueness checks. The length limit of 10 is stated only by the attribute.
    ''' ValidateRecord checks only that the code is not empty.
    ''' </summary>
    <System.ComponentModel.DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, "LocationRoomAreaCode"),
    System.ComponentModel.DataAnnotations.StringLength(10),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property LocationRoomAreaCode As String
        Get
            Return mDataRow("LocationRoomAreaCode")
        End Get
        Set(value As String)
            mDataRow("LocationRoomAreaCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the DISPLAY_FIELDNAME column. A new row starts at -1, the column default
    ''' set in mDataTableInit, and the LocationRoom property below treats -1 as "no room chosen".
    ''' </summary>
    <System.ComponentModel.DisplayName("Location Room"),
    RadPropertyKey(TABLE_NAME, "LocationRoomId"),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Location Room is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLLocationRooms"),
     RadListFilter(True, 0)>
    Public Property LocationRoomId As Integer
        Get
            Return mDataRow(LocationRoomArea.DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(LocationRoomArea.DISPLAY_FIELDNAME) = value
        End Set
    End Property
    Private _locationRoom As LocationRoom
    ''' <summary>
    ''' Lazily creates one LocationRoom sharing this object's system arguments and transaction, then
    ''' keeps it in step with LocationRoomId. Reading the property after changing LocationRoomId,
    ''' say from 9 to 12, makes the cached room reopen record 12. Reading it again without a change
    ''' reuses the cached instance and does no database work.
    ''' </summary>
    Public ReadOnly Property LocationRoom As LocationRoom
        Get
            If _locationRoom Is Nothing Then
                _locationRoom = New LocationRoom(mSysArgs, mDbTransaction)
                _locationRoom.AddNew()
            End If
            With _locationRoom
                ' CInt is needed because the child's ID is typed Object. A mismatch is the only
                ' trigger for reloading, so repeated reads with an unchanged key cost nothing.
                If CInt(.ID) <> Me.LocationRoomId Then
                    ' Current object does not match
                    If Me.LocationRoomId = -1 Then
                        ' Unable to open record as the Id is not set
                        .AddNew()
                    Else
                        ' Open the child record
                        Dim mr As IMethodResult = .OpenRecord(Me.LocationRoomId)
                        ' Before throwing, the cache is cleared so that the next read starts from
                        ' a fresh instance rather than a half-opened one.
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _locationRoom = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _locationRoom
        End Get
    End Property

    ''' <summary>
    ''' Unlike LocationRoomId, this column defaults to 0, not -1. For a new row, the
    ''' LocationRoomOrientation property below therefore takes the OpenRecord branch with id 0
    ''' rather than the AddNew branch.
    ''' </summary>
    <System.ComponentModel.DisplayName("Location Room Orientation"),
    RadPropertyKey(TABLE_NAME, "LocationRoomOrientationId"),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Location Room Orientation is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLLocationRoomOrientations"),
     RadListFilter(True, 0)>
    Public Property LocationRoomOrientationId As Integer
        Get
            Return mDataRow("LocationRoomOrientationId")
        End Get
        Set(value As Integer)
            mDataRow("LocationRoomOrientationId") = value
        End Set
    End Property
    Private _locationRoomOrientation As LocationRoomOrientation
    ''' <summary>
    ''' Same lazy open-and-resync pattern as LocationRoom, keyed on LocationRoomOrientationId. A
    ''' failed open clears the cache and raises ApplicationException with the child's error text.
    ''' </summary>
    Public ReadOnly Property LocationRoomOrientation As LocationRoomOrientation
        Get
            If _locationRoomOrientation Is Nothing Then
                _locationRoomOrientation = New LocationRoomOrientation(mSysArgs, mDbTransaction)
                _locationRoomOrientation.AddNew()
            End If
            With _locationRoomOrientation
                If CInt(.ID) <> Me.LocationRoomOrientationId Then
                    ' Current object does not match
                    If Me.LocationRoomOrientationId = -1 Then
                        ' Unable to open record as the Id is not set
                        .AddNew()
                    Else
                        ' Open the child record
                        Dim mr As IMethodResult = .OpenRecord(Me.LocationRoomOrientationId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _locationRoomOrientation = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _locationRoomOrientation
        End Get
    End Property

    ''' <summary>
    ''' Defaults to 0 in a new row. ValidateRecord rejects 0, so a door location must be chosen
    ''' before an insert or update can run.
    ''' </summary>
    <System.ComponentModel.DisplayName("Location Room Door Location"),
    RadPropertyKey(TABLE_NAME, "LocationRoomDoorLocationId"),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Location Room Door Location is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLLocationRoomDoorLocations"),
     RadListFilter(True, 0)>
    Public Property LocationRoomDoorLocationId As Integer
        Get
            Return mDataRow("LocationRoomDoorLocationId")
        End Get
        Set(value As Integer)
            mDataRow("LocationRoomDoorLocationId") = value
        End Set
    End Property
    Private _locationRoomDoorLocation As LocationRoomDoorLocation
    ''' <summary>
    ''' Same lazy open-and-resync pattern as LocationRoom, keyed on LocationRoomDoorLocationId.
    ''' </summary>
    Public ReadOnly Property LocationRoomDoorLocation As LocationRoomDoorLocation
        Get
            If _locationRoomDoorLocation Is Nothing Then
                _locationRoomDoorLocation = New LocationRoomDoorLocation(mSysArgs, mDbTransaction)
                _locationRoomDoorLocation.AddNew()
            End If
            With _locationRoomDoorLocation
                If CInt(.ID) <> Me.LocationRoomDoorLocationId Then
                    ' Current object does not match
                    If Me.LocationRoomDoorLocationId = -1 Then
                        ' Unable to open record as the Id is not set
                        .AddNew()
                    Else
                        ' Open the child record
                        Dim mr As IMethodResult = .OpenRecord(Me.LocationRoomDoorLocationId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _locationRoomDoorLocation = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _locationRoomDoorLocation
        End Get
    End Property

    ''' <summary>
    ''' X and Y, together with LocationRoomId, form the position that ValidateRecordUsingDatabase
    ''' requires to be unique among rows. Both default to 0.
    ''' </summary>
    <System.ComponentModel.DisplayName("X"),
    RadPropertyKey(TABLE_NAME, "X"),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="X is required")>
    Public Property X As Integer
        Get
            Return mDataRow("X")
        End Get
        Set(value As Integer)
            mDataRow("X") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Y"),
    RadPropertyKey(TABLE_NAME, "Y"),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Y is required")>
    Public Property Y As Integer
        Get
            Return mDataRow("Y")
        End Get
        Set(value As Integer)
            mDataRow("Y") = value
        End Set
    End Property

    ''' <summary>
    ''' A record counts as live when this equals Constants.EmptyDateValue. The setter keeps
    ''' RecordIsDeleted in step, so assigning a real date marks the object deleted in memory, and
    ''' assigning the empty value revives it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"),
     RadPropertyKey(TABLE_NAME, "DeletedDate"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' A Date cannot be null, so Nothing here is the type's default value. Such an
            ' assignment is normalised to the empty-date constant before the deleted flag is
            ' computed.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' The column has no default, so it is DBNull until AddNew stamps the local clock time or a
    ''' stored row is loaded. DBNull comes back as Nothing. The column is not among the INSERT
    ''' columns or save parameters.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' The row-version bytes read with the record are sent back in the UPDATE WHERE clause. A
    ''' DBNull value reads as Nothing, and the property is replaced after every successful save from
    ''' the command's output parameter.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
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
    ''' The column, the filter key and the field-name constant all spell the suffix as uppercase
    ''' "ID" while the property uses "Id". Any code that indexes mDataRow must use the column
    ''' spelling.
    ''' </summary>
    <System.ComponentModel.DisplayName("Location Room Row Code Position"),
    RadPropertyKey(TABLE_NAME, "LocationRoomRowCodePositionID"),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Location Room Row Code Position is required"),
     System.ComponentModel.DataAnnotations.UIHint("DDLLocationRoomRowCodePositions"),
     RadListFilter(True, 0)>
    Public Property LocationRoomRowCodePositionId As Integer
        Get
            Return mDataRow("LocationRoomRowCodePositionID")
        End Get
        Set(value As Integer)
            mDataRow("LocationRoomRowCodePositionID") = value
        End Set
    End Property
    Private _locationRoomRowCodePosition As LocationRoomRowCodePosition
    ''' <summary>
    ''' Same lazy open-and-resync pattern as LocationRoom. Like LocationRoomId, this column defaults
    ''' to -1, so on a new row the cached child is reset with AddNew rather than opened.
    ''' </summary>
    Public ReadOnly Property LocationRoomRowCodePosition As LocationRoomRowCodePosition
        Get
            If _locationRoomRowCodePosition Is Nothing Then
                _locationRoomRowCodePosition = New LocationRoomRowCodePosition(mSysArgs, mDbTransaction)
                _locationRoomRowCodePosition.AddNew()
            End If
            With _locationRoomRowCodePosition
                If CInt(.ID) <> Me.LocationRoomRowCodePositionId Then
                    ' Current object does not match
                    If Me.LocationRoomRowCodePositionId = -1 Then
                        ' Unable to open record as the Id is not set
                        .AddNew()
                    Else
                        ' Open the child record
                        Dim mr As IMethodResult = .OpenRecord(Me.LocationRoomRowCodePositionId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _locationRoomRowCodePosition = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _locationRoomRowCodePosition
        End Get
    End Property

    ''' <summary>
    ''' Starts a blank insert: the object is flagged new, the remembered key and the deleted flag
    ''' are cleared, and the old row is discarded for a fresh one carrying the column defaults from
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Set default values
        mDataRow("CreatedDateTime") = Date.Now
        ' Writing the empty-date value explicitly keeps a new record live, even though the column
        ' default holds the same constant.
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub


    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every field except the key keeps its value, so
    ''' the next SaveRecord goes down the INSERT path and gets a new identity. The old timestamp
    ''' stays in the row, but an insert sends the timestamp parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("LocationRoomAreaId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' A DBNull key is reported as absent without querying. Any other value goes through CInt, so a
    ''' non-numeric value throws rather than returning False. The filter object still carries its
    ''' default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' set primary key filter
            .Id = CInt(value)
        End With
        Return RecordExists(CType(filterArgs, IFilterArguments))
    End Function


    ''' <summary>
    ''' Builds a row from a throwaway LocationRoomArea so the base InitDataRow can copy column
    ''' defaults for every name in FieldNames.ToArray into the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        'Make sure all fields are initialised to SQL defaults.
        Dim newRow As DataRow = (New LocationRoomArea(mSysArgs, mDbTransaction).mDataTable.NewRow())
        InitDataRow(dataRow, newRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Returns the Location Room Area Id for the given Location Room Area code
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the generic base lookup with an Integer key type. The lookup runs against
        ' the member named by FindMember, which is the code column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' In VB, CInt(Nothing) is 0, so both Nothing and 0 are rejected here before any query with
    ''' InvalidParameter. Other values become a primary-key filter, and the load is delegated to
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' set primary key filter
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code instead of by key. The filter keeps the default DeletedDate parameter added by
    ''' FilterArguments, and the code is passed through without the trimming the property setter
    ''' applies.
    ''' </summary>
    Public Function OpenRecordByLocationRoomAreaCode(locationRoomAreaCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRoomAreaCode() = locationRoomAreaCode
        End With
        Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Same code filter as OpenRecordByLocationRoomAreaCode, but it only asks whether a matching
    ''' row exists, so it leaves mDataRow untouched.
    ''' </summary>
    Public Function RecordExistsForLocationRoomAreaCode(locationRoomAreaCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRoomAreaCode() = locationRoomAreaCode
        End With
        Return RecordExists(CType(filterArgs, IFilterArguments))
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The event action is fixed from mbIsNew before any work is done, so the audit and broadcast
    ''' see RecordAdded for inserts even though mbIsNew is cleared later in this method.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim mrOK As IMethodResult = New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.RecordAdded
        Else
            softAction = IObjectEvents.zalbeRexAction.RecordUpdated
        End If

        ' Web clients and web services skip local validation and SQL entirely. The provider saves
        ' the object and fills mr.ErrorMessage on failure, and events are broadcast only after the
        ' provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Dim mr As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(softAction, Me.ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
            Case Else
                ' Validation runs in a fixed order: field rules first, then the database checks
                ' for a duplicate position and a stale timestamp. Any error returns before the
                ' database is written.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then Return New MethodResult(errors)
                ' If no updates were made then do not save
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                ' When HasChanges is false the method has already returned Successful, so reaching
                ' this point always means SQL will be executed.
                Try
                    Using dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' For an UPDATE, zero affected rows means the key and timestamp no longer
                    ' match the stored row. ReOpenRequired is set so that callers know to reload
                    ' before trying again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordStoreOperationFailed)
                    End If
                    ' For inserts, the identity produced by SCOPE_IDENTITY comes back through the
                    ' ReturnId output parameter. It must be written into the row before OldId is
                    ' copied from ID further down.
                    If mbIsNew Then
                        mDataRow("LocationRoomAreaId") = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
                    End If
                    ' The literal string is never empty, so after every successful write the
                    ' timestamp output parameter replaces the in-memory value. A following update
                    ' then matches the new row version.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes. Clearing them first would hide what was modified.
                    SaveRecordAudit(softAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(softAction, Me.ID)
                    End If
                    ' Recording the key as OldId and clearing mbIsNew turns the object into an
                    ' existing record, so the next save issues an UPDATE against this key.
                    OldId = ID
                    mbIsNew = False
                    mrOK.Result = IMethodResult.MethodResultStatus.Successful
                    End Using
                Catch ex As Exception
                    ' Any exception during command building or execution is wrapped into a failed
                    ' MethodResult instead of propagating. The row's pending changes and mbIsNew
                    ' are left as they were.
                    mrOK = New MethodResult("Error Saving Location Room Area", ex)
                End Try
                Return mrOK
        End Select
    End Function



    ''' <summary>
    ''' For web clients the whole job is passed to the provider. Locally, every checked id with no
    ''' row leads to AddNew followed by SaveRecord(False), and every unchecked id that has a row is
    ''' deleted with EnforceDelete set. The first failure returns immediately, so ids earlier in the
    ''' arrays stay processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues As Object(),
                                                  unCheckedValues As Object(),
                                                  optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Dim mr As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                                                                   checkedValues, unCheckedValues, optionalArgument,
                                                                   mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
            Case Else

                Dim parentIdValue As Integer = CInt(parentId)

                Dim filterArgs As New FilterArguments
                With filterArgs

                    ' Each pass clears and refills the same filter object, so only the current id
                    ' is tested. An empty checkedValues array skips straight to the unchecked
                    ' loop.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim iValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id = iValue
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim mr As IMethodResult = SaveRecord(False)
                            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mr
                            End If
                        End If
                    Next i
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim iValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = iValue
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and stays set after the loop, so
                            ' later delete calls on the same instance also run as enforced.
                            EnforceDelete = True
                            Dim mr As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mr
                            End If
                        End If

                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The SQL shape is chosen from mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, which keeps the two in agreement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCommand As DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    ''' <summary>
    ''' The identity key and CreatedDateTime are not in the column list, so the database supplies
    ''' those values. Parameter names must match the ones added in
    ''' SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim strSql As New System.Text.StringBuilder
        strSql.Append("INSERT INTO [dbo].[LocationRoomArea](")

        strSql.Append("LocationRoomAreaCode")
        strSql.Append(", LocationRoomId")
        strSql.Append(", LocationRoomOrientationId")
        strSql.Append(", LocationRoomDoorLocationId")
        strSql.Append(", X")
        strSql.Append(", Y")
        strSql.Append(", DeletedDate")
        strSql.Append(", LocationRoomRowCodePositionID")

        strSql.Append(") VALUES(")
        strSql.Append(" @LocationRoomAreaCode")
        strSql.Append(", @LocationRoomId")
        strSql.Append(", @LocationRoomOrientationId")
        strSql.Append(", @LocationRoomDoorLocationId")
        strSql.Append(", @X")
        strSql.Append(", @Y")
        strSql.Append(", @DeletedDate")
        strSql.Append(", @LocationRoomRowCodePositionID")
        ' The trailing SELECT runs in the same batch, reading back the new identity and the
        ' timestamp the database assigned so that SaveRecord can store them in the row.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRoomArea] WHERE LocationRoomAreaId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSql.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause requires both the
    ''' old key and the old timestamp, so an update made elsewhere in the meantime causes zero rows
    ''' to be affected.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim strSql As New System.Text.StringBuilder
        strSql.Append("UPDATE [dbo].[LocationRoomArea] SET ")
        strSql.Append(SaveRecordUpdateSQLGet)
        strSql.Append(" WHERE LocationRoomAreaId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The SELECT echoes the key into ReturnId and fetches the freshly changed timestamp,
        ' giving inserts and updates the same output parameters.
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRoomArea] WHERE LocationRoomAreaId=@WhereId")

        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' WhereId uses OldId rather than ID, so the row is located by the key it was loaded with
        ' even if ID has since been changed in memory.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand

    End Function

    ''' <summary>
    ''' One input parameter is added per writable column, including the DeletedDate soft-delete
    ''' marker. The timestamp is added as a raw SqlParameter because its direction depends on
    ''' whether the command inserts or updates.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "LocationRoomAreaCode", DbType.String, LocationRoomAreaCode)
        myDb.AddInParameter(myDbCommand, LocationRoomArea.DISPLAY_FIELDNAME, DbType.Int32, LocationRoomId)
        myDb.AddInParameter(myDbCommand, "LocationRoomOrientationId", DbType.Int32, LocationRoomOrientationId)
        myDb.AddInParameter(myDbCommand, "LocationRoomDoorLocationId", DbType.Int32, LocationRoomDoorLocationId)
        myDb.AddInParameter(myDbCommand, "X", DbType.Int32, X)
        myDb.AddInParameter(myDbCommand, "Y", DbType.Int32, Y)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "LocationRoomRowCodePositionID", DbType.Int32, LocationRoomRowCodePositionId)


        ' The cast to SqlCommand ties this method to the SQL Server provider. The fixed size given
        ' here applies to both directions.
        Dim pConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            pConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            ' On update, the current bytes go in to satisfy the WHERE clause, and the batch's
            ' SELECT overwrites the same parameter with the new version.
            pConcurTimeStamp.Direction = ParameterDirection.InputOutput
            pConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' Filled by the trailing SELECT in both command shapes. SaveRecord reads it only for
        ' inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

    ''' <summary>
    ''' Only local rules are checked here. An empty code, or a zero LocationRoomId or
    ''' LocationRoomDoorLocationId, is reported, and each error names the column it belongs to.
    ''' Orientation, row code position and the coordinates are not checked.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.LocationRoomAreaCode) Then
            errors.Add(New ValidateRecordResult("LocationRoomAreaCode", "Code must be specified."))
        End If
        If Me.LocationRoomId = 0 Then
            errors.Add(New ValidateRecordResult(LocationRoomArea.DISPLAY_FIELDNAME, "Location Room must be specified."))
        End If
        If Me.LocationRoomDoorLocationId = 0 Then
            errors.Add(New ValidateRecordResult("LocationRoomDoorLocationId", "Location Room Door Location must be specified."))
        End If

        Return errors
    End Function


    ''' <summary>
    ''' Checks that no other row shares this room and X/Y position, then that the timestamp is still
    ''' current. Both problems are added to the caller's list rather than returned, so SaveRecord
    ''' sees them together with the local errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRoomId() = Me.LocationRoomId
            .X() = Me.X
            .Y() = Me.Y
            ' Excluding the object's own key stops a record from clashing with itself. For
            ' example, an area with id 7 in room 3 at (2, 5) fails only if some row other than 7
            ' is also in room 3 at (2, 5). A new record has ID 0, so every matching row counts.
            ' The error is filed under the code field.
            .Id("<>") = CInt(Me.ID)
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("LocationRoomAreaCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub


    ''' <summary>
    ''' The literal string is never empty, so the check always runs. It matches on OldId plus the
    ''' in-memory timestamp, which means it asks whether the stored row still has the version this
    ''' object was loaded with.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If

    End Function

    ''' <summary>
    ''' Deletes one record by key. Web clients use the provider. Locally, the record is opened into
    ''' this object, the delete is confirmed through DeleteRecordOK, the children are removed, and
    ''' then the row is deleted. A SqlException numbered 547 gets the foreign-key message, and
    ''' anything else gets a generic one.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals on Object compares type as well as value, so only a boxed Integer 0 is rejected
        ' here. A Long 0 or the string "0" passes this check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter, "Unable to delete " & Me.ClassNameAsWords & " & record where LocationRoomAreaId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Dim mr As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
            Case Else
                Try
                    Dim mr As IMethodResult = Me.OpenRecord(value)



                    ' A record that opens with a DeletedDate earlier than the server's date is
                    ' treated as already deleted and reported as Successful without touching it,
                    ' unless EnforceDelete is set.
                    If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        'Record previously deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    ' Record has already been deleted.
                    ' This can happen on a parent record which has its details deleted
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If

                    ' Called with ignoreWarnings True, so only errors from DeleteRecordOK stop the
                    ' delete. The caller's ignoreWarnings value is passed on to DeleteChildren
                    ' instead.
                    mr = DeleteRecordOK(value, True) 'Recheck ignorewarnings
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If
                    ' Delete any associated child records before deleting the parent.
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If
                    ' Proceed to delete the record
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                        ' The row's delete command comes from the base CreateDeleteDbCommand built
                        ' for a key-only filter. Its row count is not checked, and the object is
                        ' marked deleted, audited and broadcast regardless.
                        Using deleteCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End With
                Catch ex As Exception
                    ' If the record cannot be deleted due to foreign key constraints
                    ' then return a suitable error message.
                    If TypeOf ex Is SqlClient.SqlException Then
                        ' A SqlException with this Number is turned into the foreign-key
                        ' constraint message. Every other exception gets the generic delete
                        ' message.
                        If (CType(ex, SqlClient.SqlException).Number = 547) Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Location Room Area' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Web clients get the provider's verdict. Locally, no rule is checked: errors are looked at
    ''' first, then ignoreWarnings short-circuits to Successful, then warnings, so the order decides
    ''' whether a warning can block the delete.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim mrOK As New MethodResult(IMethodResult.MethodResultStatus.InvalidParameter)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mrOK.ErrorMessage, mrOK.WarningMessage, ignoreWarnings) Then
                    mrOK.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mrOK.Result = IMethodResult.MethodResultStatus.InvalidParameter
                End If
                Return mrOK
            Case Else
                Dim displayName As String = Me.ClassNameAsWords
                If Len(mrOK.ErrorMessage) > 0 Then
                    Return mrOK
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(mrOK.WarningMessage) > 0 Then
                    Return mrOK
                End If
                mrOK.Result = IMethodResult.MethodResultStatus.Successful
                Return mrOK
        End Select
    End Function

    ''' <summary>
    ''' The per-id delete loop lives in the base class. This override only supplies a fresh
    ''' LocationRoomArea built from the current system arguments.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New LocationRoomArea(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter from its constructor is
    ''' part of the filter. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    ''' <summary>
    ''' Removes the LocationRow records that reference this area before the area itself is deleted,
    ''' copying EnforceDelete across so that an enforced delete cascades the same way. Any exception
    ''' becomes a failed result, which stops DeleteRecord before the parent row is touched.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Dim mr As IMethodResult
            Dim childRecord As New LocationRow(mSysArgs, mDbTransaction)
            childRecord.EnforceDelete = Me.EnforceDelete
            mr = childRecord.DeleteRecordsByLocationRoomAreaId(CInt(value), broadCastEvents, ignoreWarnings)
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return mr
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Location Room Area", ex)
        End Try
    End Function

    ''' <summary>
    ''' The new FilterArguments already carries its default DeletedDate parameter.
    ''' ClearFilterParameters runs only when EnforceDelete is set, so enforced and normal deletes
    ''' can select different rows.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Each of the four foreign-key delete helpers below starts from GetDeleteFilterArguments, adds
    ''' one equality filter, and hands the filter to the base DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByLocationRoomId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LocationRoomId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByLocationRoomOrientationId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LocationRoomOrientationId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByLocationRoomDoorLocationId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LocationRoomDoorLocationId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByLocationRoomRowCodePositionId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LocationRoomRowCodePositionId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Reactivation works on a separate instance, so this object's own row is left alone. The
    ''' stored record is opened, its DeletedDate is cleared through the property, which also resets
    ''' RecordIsDeleted, and it is saved. Any failure throws ApplicationException with the result's
    ''' message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim locationRoomAreasForReActivate As New LocationRoomArea(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = locationRoomAreasForReActivate.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)

        ' The cutoff passed to the children is one minute before the parent's deletion time. For
        ' example, a parent deleted at 10:30 passes 10:29, so child rows stamped in the same
        ' operation fall on or after the cutoff.
        Dim previousDeletedDate As Date = locationRoomAreasForReActivate.DeletedDate.AddMinutes(-1.0)
        locationRoomAreasForReActivate.DeletedDate = Constants.EmptyDateValue
        mr = locationRoomAreasForReActivate.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mr.ErrorMessage)
        ReActivateChildRecords(value, previousDeletedDate)

    End Sub

    ''' <summary>
    ''' Takes the key and the cutoff date from ReActivateRecord. The body is empty, so only the area
    ''' itself is revived.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As System.DateTime)
    End Sub

    ''' <summary>
    ''' Returns Location Room Areas as IQueryable to be processed by LINQ
    ''' </summary>
    Public Function LocationRoomAreas() As IQueryable(Of LocationRoomArea)
        Return LocationRoomAreas(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns Location Room Areas as IQueryable list based on a given filter
    ''' </summary>
    Private Function LocationRoomAreas(filterArgs As IFilterArguments) As IQueryable(Of LocationRoomArea)
        ' Runs the full-column select with the given filter and turns each returned row into its
        ' own LocationRoomArea through OpenRecordByDataRow. Every object shares this instance's
        ' system arguments and transaction.
        Dim areas As New List(Of LocationRoomArea)
        Dim strSql As String = "SELECT  LocationRoomAreaId, LocationRoomAreaCode, LocationRoomId, LocationRoomOrientationId, LocationRoomDoorLocationId, X, Y, DeletedDate, CreatedDateTime, ConcurTimeStamp, LocationRoomRowCodePositionID FROM [dbo].[LocationRoomArea]"
        Dim strOrderBySql As String = ""
        Dim dTable As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBySql)
            dTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dRow As DataRow In dTable.Rows
            Dim area As New LocationRoomArea(mSysArgs, mDbTransaction)
            area.OpenRecordByDataRow(dRow)
            areas.Add(area)
        Next
        ' The results are already loaded into an array, so AsQueryable gives an in-memory query.
        ' Further LINQ operators filter the loaded objects rather than adding to the SQL.
        Return areas.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' Web clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' accepted, and any other value throws SystemException. Rows are ordered by LocationRoomId,
    ''' and that ORDER BY text is passed in the slot after the WHERE text while the final order
    ''' argument is empty.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim selectSql As String
                Dim fromSql As String
                Dim orderBySql As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        fromSql = LIST_SQL_ORDER_BY
                        orderBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter's parameter list, so the default
                ' DeletedDate parameter and any caller filters all end up in it.
                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, fromSql, orderBySql)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is handled, and any other value throws. The select
    ''' returns ID, Code and the room description for drop-downs, sorted by code and then by
    ''' description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String = ""
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""


                ' The LEFT OUTER JOIN keeps areas whose LocationRoomId has no match in
                ' LocationRoom. Those rows show a null room description rather than being dropped.
                selectSql = "SELECT  [dbo].[LocationRoomArea].LocationRoomAreaId As [ID], [dbo].[LocationRoomArea].LocationRoomAreaCode AS [Code], [dbo].[LocationRoom].LocationRoomDescription AS [Location Room] FROM [dbo].[LocationRoomArea]  LEFT OUTER JOIN [dbo].[LocationRoom] ON [dbo].[LocationRoomArea].LocationRoomId = [dbo].[LocationRoom].LocationRoomId"

                orderBySql = " ORDER BY [dbo].[LocationRoomArea].LocationRoomAreaCode ASC, dbo.LocationRoom.LocationRoomDescription ASC"


            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Checks uniqueness of the code within an in-memory DataTable only. The field list goes
    ''' through GetMappedFieldNames first, so the table may use mapped column names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim mFields() As String = {"LocationRoomAreaCode"}
        mFields = GetMappedFieldNames(mFields)
        Return IsRecordUniqueInDataTable(datTable, row, mFields)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so the row order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A null filter is replaced by a new FilterArguments, which brings along the default
    ''' DeletedDate parameter. The caller's orderBySql is passed through unchanged to the base
    ''' FetchList.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim selectSql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs to room, orientation and door location drop any area whose key
                ' in one of those columns has no matching row. Only row code position uses a LEFT
                ' OUTER JOIN, so a missing position still returns the area.
                selectSql = "SELECT [dbo].[LocationRoomArea].LocationRoomAreaId AS [ID], [dbo].[LocationRoomArea].LocationRoomAreaCode AS [Code], [dbo].[LocationRoom].LocationRoomId, [dbo].[LocationRoom].LocationRoomDescription AS [Location Room], [dbo].[LocationRoomOrientation].LocationRoomOrientationId, [dbo].[LocationRoomOrientation].LocationRoomOrientationDescription AS [Location Room Orientation], [dbo].[LocationRoomDoorLocation].LocationRoomDoorLocationId, [dbo].[LocationRoomDoorLocation].LocationRoomDoorLocation AS [Location Room Door Location], [dbo].[LocationRoomArea].X AS [X], [dbo].[LocationRoomArea].Y AS [Y], [dbo].[LocationRoomArea].DeletedDate AS [Deleted Date], [dbo].[LocationRoomArea].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[LocationRoomRowCodePosition].LocationRoomRowCodePositionID, [dbo].[LocationRoomRowCodePosition].LocationRoomRowCodePositionDescription AS [Location Room Row Code Position] FROM [dbo].[LocationRoomArea]  INNER JOIN dbo.[LocationRoom] ON [dbo].[LocationRoomArea].[LocationRoomId] = dbo.[LocationRoom].[LocationRoomId] INNER JOIN dbo.[LocationRoomOrientation] ON [dbo].[LocationRoomArea].[LocationRoomOrientationId] = dbo.[LocationRoomOrientation].[LocationRoomOrientationId] INNER JOIN dbo.[LocationRoomDoorLocation] ON [dbo].[LocationRoomArea].[LocationRoomDoorLocationId] = dbo.[LocationRoomDoorLocation].[LocationRoomDoorLocationId] LEFT OUTER JOIN dbo.[LocationRoomRowCodePosition] ON [dbo].[LocationRoomArea].[LocationRoomRowCodePositionID] = dbo.[LocationRoomRowCodePosition].[LocationRoomRowCodePositionID]"

                groupBySql = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

    End Function


    ''' <summary>
    ''' Locally, no fetch name is supported, so every name throws SystemException. Named data sets
    ''' are served only through the web provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Locally, every method name is refused: errmsg is filled and False returned. Only web clients
    ''' reach a real implementation through the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' DataSet overload with the same behaviour: the provider handles web clients, and every local
    ''' call fails with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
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
    ''' Passes Nothing instead of a new FilterArguments, unlike LocationRoomAreas(). The default
    ''' DeletedDate parameter is therefore not added here, and what CreateCommand does with no
    ''' filter is decided there.
    ''' </summary>
    Public Function ListAsLocationRoomAreas() As List(Of LocationRoomArea)
        Return ListAsLocationRoomAreas(Nothing)
    End Function

    ''' <summary>
    ''' Same row-to-object loading as the private LocationRoomAreas, but it returns the List itself
    ''' rather than a queryable.
    ''' </summary>
    Private Function ListAsLocationRoomAreas(filterArgs As IFilterArguments) As List(Of LocationRoomArea)
        Dim areas As New List(Of LocationRoomArea)
        Dim strSql As String = "SELECT  LocationRoomAreaId, LocationRoomAreaCode, LocationRoomId, LocationRoomOrientationId, LocationRoomDoorLocationId, X, Y, DeletedDate, CreatedDateTime, ConcurTimeStamp, LocationRoomRowCodePositionID FROM [dbo].[LocationRoomArea]"
        Dim strOrderBySql As String = ""
        Dim dTable As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBySql)
            dTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dRow As DataRow In dTable.Rows
            Dim area As New LocationRoomArea(mSysArgs, mDbTransaction)
            area.OpenRecordByDataRow(dRow)
            areas.Add(area)
        Next
        Return areas
    End Function

    ''' <summary>
    ''' Returns Location Room Areas as IQueryable to be processed by LINQ
    ''' </summary>
    Public Function LocationRoomAreasByLocationRoomId(value As Integer, deletedDate As Date) As IQueryable(Of LocationRoomArea)
        ' Each "By" helper builds a fresh filter with DeletedDate >= the given date plus one
        ' equality on the named column. For example, LocationRoomId 4 with a cutoff date d selects
        ' areas in room 4 whose DeletedDate is on or after d. The helpers differ only in the form
        ' of the result.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomId() = value
        Return LocationRoomAreas(filterArgs)
    End Function

    Public Function ListAsDataTableByLocationRoomId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomId() = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationRoomAreasByLocationRoomId(value As Integer, deletedDate As Date) As List(Of LocationRoomArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomId() = value
        Return ListAsLocationRoomAreas(filterArgs)
    End Function

    Public Function FetchListForComboControlByLocationRoomId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomId() = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Returns Location Room Areas as IQueryable to be processed by LINQ
    ''' </summary>
    Public Function LocationRoomAreasByLocationRoomOrientationId(value As Integer, deletedDate As Date) As IQueryable(Of LocationRoomArea)
        ' Orientation variants of the same pattern: DeletedDate >= the cutoff plus
        ' LocationRoomOrientationId = value, routed to the queryable, DataTable, list and combo
        ' builders in turn.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId() = value
        Return LocationRoomAreas(filterArgs)
    End Function

    Public Function ListAsDataTableByLocationRoomOrientationId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId() = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationRoomAreasByLocationRoomOrientationId(value As Integer, deletedDate As Date) As List(Of LocationRoomArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId() = value
        Return ListAsLocationRoomAreas(filterArgs)
    End Function

    Public Function FetchListForComboControlByLocationRoomOrientationId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId() = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Returns Location Room Areas as IQueryable to be processed by LINQ
    ''' </summary>
    Public Function LocationRoomAreasByLocationRoomDoorLocationId(value As Integer, deletedDate As Date) As IQueryable(Of LocationRoomArea)
        ' Door-location variants: DeletedDate >= the cutoff plus LocationRoomDoorLocationId =
        ' value, fed to the same four result builders.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomDoorLocationId() = value
        Return LocationRoomAreas(filterArgs)
    End Function

    Public Function ListAsDataTableByLocationRoomDoorLocationId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomDoorLocationId() = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationRoomAreasByLocationRoomDoorLocationId(value As Integer, deletedDate As Date) As List(Of LocationRoomArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomDoorLocationId() = value
        Return ListAsLocationRoomAreas(filterArgs)
    End Function

    Public Function FetchListForComboControlByLocationRoomDoorLocationId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomDoorLocationId() = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Returns Location Room Areas as IQueryable to be processed by LINQ
    ''' </summary>
    Public Function LocationRoomAreasByDeletedDate(value As Date) As IQueryable(Of LocationRoomArea)
        ' These variants filter only on DeletedDate >= value, with no foreign-key condition, so
        ' every area deleted on or after that date is returned, along with any whose marker sorts
        ' later.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return LocationRoomAreas(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationRoomAreasByDeletedDate(value As Date) As List(Of LocationRoomArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsLocationRoomAreas(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Returns Location Room Areas as IQueryable to be processed by LINQ
    ''' </summary>
    Public Function LocationRoomAreasByLocationRoomRowCodePositionId(value As Integer, deletedDate As Date) As IQueryable(Of LocationRoomArea)
        ' Row-code-position variants. The filter writes to the uppercase
        ' "LocationRoomRowCodePositionID" column through the FilterArguments property.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomRowCodePositionId() = value
        Return LocationRoomAreas(filterArgs)
    End Function

    Public Function ListAsDataTableByLocationRoomRowCodePositionId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomRowCodePositionId() = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationRoomAreasByLocationRoomRowCodePositionId(value As Integer, deletedDate As Date) As List(Of LocationRoomArea)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomRowCodePositionId() = value
        Return ListAsLocationRoomAreas(filterArgs)
    End Function

    Public Function FetchListForComboControlByLocationRoomRowCodePositionId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomRowCodePositionId() = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' The count helpers apply the same filters as the list helpers but return only RecordCount, so
    ''' no rows are loaded.
    ''' </summary>
    Public Function RecordCountByLocationRoomId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomId() = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByLocationRoomOrientationId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId() = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByLocationRoomDoorLocationId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomDoorLocationId() = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#Region " Construction "

    ''' <summary>
    ''' All four constructors defer to the base class, which calls the NewCommon override below to
    ''' finish setting up the object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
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
    ''' The base setup runs first, then the readable class name used in error messages is set and
    ''' soft deletion is switched on through UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Lists the same columns in the same order as FieldNames.OpenRecordSelect and the list
    ''' queries. Keep them in step when a column is added.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  LocationRoomAreaId, LocationRoomAreaCode, LocationRoomId, LocationRoomOrientationId, LocationRoomDoorLocationId, X, Y, DeletedDate, CreatedDateTime, ConcurTimeStamp, LocationRoomRowCodePositionID FROM [dbo].[LocationRoomArea]"
    End Function


#End Region

    ''' <summary>
    ''' The getter serialises mDataRow into a dictionary. The setter creates a row through NewData
    ''' if none exists, copies the dictionary in, and then derives OldId, the new-record flag and
    ''' the deleted flag from the copied values, so the order of these steps matters.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A key of 0 in the incoming data marks the record as new, so the next SaveRecord
            ' inserts it. Any other key updates that row.
            mbIsNew = CInt(mDataRow("LocationRoomAreaId")) = 0
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines one typed column per field. The defaults decide what a fresh row holds: 0 for the
    ''' key, the coordinates and two foreign keys, -1 for LocationRoomId and row code position, an
    ''' empty code, and the empty-date marker for DeletedDate.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        Dim mColumnLocationRoomAreaId As DataColumn = New DataColumn("LocationRoomAreaId", GetType(Integer))
        mColumnLocationRoomAreaId.DefaultValue = 0
        mDataTable.Columns.Add(mColumnLocationRoomAreaId)

        Dim mColumnLocationRoomAreaCode As DataColumn = New DataColumn("LocationRoomAreaCode", GetType(String))
        mColumnLocationRoomAreaCode.DefaultValue = ""
        mDataTable.Columns.Add(mColumnLocationRoomAreaCode)

        Dim mColumnLocationRoomId As DataColumn = New DataColumn(LocationRoomArea.DISPLAY_FIELDNAME, GetType(Integer))
        ' The -1 default is the value the LocationRoom property treats as "not set", so a new area
        ' does not try to open room -1.
        mColumnLocationRoomId.DefaultValue = -1
        mDataTable.Columns.Add(mColumnLocationRoomId)

        Dim mColumnLocationRoomOrientationId As DataColumn = New DataColumn("LocationRoomOrientationId", GetType(Integer))
        mColumnLocationRoomOrientationId.DefaultValue = 0
        mDataTable.Columns.Add(mColumnLocationRoomOrientationId)

        Dim mColumnLocationRoomDoorLocationId As DataColumn = New DataColumn("LocationRoomDoorLocationId", GetType(Integer))
        mColumnLocationRoomDoorLocationId.DefaultValue = 0
        mDataTable.Columns.Add(mColumnLocationRoomDoorLocationId)

        Dim mColumnX As DataColumn = New DataColumn("X", GetType(Integer))
        mColumnX.DefaultValue = 0
        mDataTable.Columns.Add(mColumnX)

        Dim mColumnY As DataColumn = New DataColumn("Y", GetType(Integer))
        mColumnY.DefaultValue = 0
        mDataTable.Columns.Add(mColumnY)

        Dim mColumnDeletedDate As DataColumn = New DataColumn("DeletedDate", GetType(Date))
        mColumnDeletedDate.DefaultValue = Constants.EmptyDateValue
        mDataTable.Columns.Add(mColumnDeletedDate)

        ' No default is given, so the column starts as DBNull. That is why the CreatedDateTime
        ' getter tests for DBNull and AddNew assigns the time explicitly.
        Dim mColumnCreatedDateTime As DataColumn = New DataColumn("CreatedDateTime", GetType(Date))
        mDataTable.Columns.Add(mColumnCreatedDateTime)

        Dim mColumnConcurTimeStamp As DataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
        mColumnConcurTimeStamp.DefaultValue = Nothing
        mDataTable.Columns.Add(mColumnConcurTimeStamp)

        Dim mColumnLocationRoomRowCodePositionId As DataColumn = New DataColumn("LocationRoomRowCodePositionID", GetType(Integer))
        ' The -1 default matches the unset test in LocationRoomRowCodePosition, just as with
        ' LocationRoomId.
        mColumnLocationRoomRowCodePositionId.DefaultValue = -1
        mDataTable.Columns.Add(mColumnLocationRoomRowCodePositionId)

    End Sub

#Region "FilterArguments"

    ''' <summary>
    ''' Represents the Filter Arguments class
    ''' </summary>
    ''' <seealso cref="Torvovia.Core.BaseFilterArguments" />
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new filter starts with the base class's default DeletedDate parameter on this
        ''' table. Callers that do not want it must clear it, as GetDeleteFilterArguments does under
        ''' EnforceDelete.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


        ''' <summary>
        ''' The optional operator lets callers use other comparisons, for example Id("&lt;&gt;") in
        ''' ValidateRecordUsingDatabase. The getter's default, Nothing for Integer, is 0.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, Nothing)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The filter is typed AnsiString, while SaveRecordDbCommandCreateAddParameters sends the
        ''' same column as DbType.String.
        ''' </summary>
        Public Property LocationRoomAreaCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "LocationRoomAreaCode", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, "LocationRoomAreaCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, LocationRoomArea.DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, LocationRoomArea.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' These two getters give 0 as the default explicitly. The other Integer getters pass
        ''' Nothing, which VB also turns into 0.
        ''' </summary>
        Public Property LocationRoomOrientationId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "LocationRoomOrientationId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "LocationRoomOrientationId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomDoorLocationId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "LocationRoomDoorLocationId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "LocationRoomDoorLocationId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property X(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "X", Nothing)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "X", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Y(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "Y", Nothing)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "Y", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Writing through this property with "&gt;=" is how every "By" helper restricts the
        ''' deletion date. Reading it returns the Date default when no such filter is set.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Adds a from/to range on DeletedDate through the base SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Used with the equality operator by IsTimeStampCurrent, so that a row matches only when
        ''' its stored bytes equal the in-memory timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomRowCodePositionId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "LocationRoomRowCodePositionID", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "LocationRoomRowCodePositionID", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Column-name constants for the table. Id and LocationRoomAreaId are two names for the same
    ''' primary-key column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "LocationRoomAreaId"
        Public Const LocationRoomAreaId As String = "LocationRoomAreaId"
        Public Const LocationRoomAreaCode As String = "LocationRoomAreaCode"
        Public Const LocationRoomId As String = "LocationRoomId"
        Public Const LocationRoomOrientationId As String = "LocationRoomOrientationId"
        Public Const LocationRoomDoorLocationId As String = "LocationRoomDoorLocationId"
        Public Const X As String = "X"
        Public Const Y As String = "Y"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const LocationRoomRowCodePositionId As String = "LocationRoomRowCodePositionID"

        ''' <summary>
        ''' The same text as GetOpenRecordSelect. A column added to one must be added to the other
        ''' and to the list queries.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LocationRoomAreaId, LocationRoomAreaCode, LocationRoomId, LocationRoomOrientationId, LocationRoomDoorLocationId, X, Y, DeletedDate, CreatedDateTime, ConcurTimeStamp, LocationRoomRowCodePositionID FROM [dbo].[LocationRoomArea]"

        ''' <summary>
        ''' The order here fixes the field order seen by GetFieldNames and by the default-copy step
        ''' in InitDataRow. Some entries are literal strings and some use the constants, but each
        ''' one is a column name.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"LocationRoomAreaId",
LocationRoomAreaCode,
"LocationRoomId",
LocationRoomOrientationId,
LocationRoomDoorLocationId,
"X",
"Y",
DeletedDate,
CreatedDateTime,
ConcurTimeStamp,
LocationRoomRowCodePositionId}
        End Function

    End Class

#End Region

End Class
