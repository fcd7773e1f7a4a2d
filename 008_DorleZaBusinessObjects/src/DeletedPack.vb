' Maps one row of the DeletedPack table onto a business object that loads, validates, saves,
' deletes and lists those rows. Values live in mDataRow, whose columns are built by mDataTableInit
' and named by the nested FieldNames class. Server and Remote client types pass each data
' operation to mSysArgs.DalvaVanProvider. Other client types build SQL here and run it through
' Torvovia.Core.Data within mDbTransaction. A save runs ValidateRecord and then
' ValidateRecordUsingDatabase before any SQL is sent. An update matches both OldId and the stored
' ConcurTimeStamp, and the new stamp and identity are read back afterwards.
Option Explicit On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' Business object for one row of [dbo].[DeletedPack], with its values held in mDataRow. Saves use
''' optimistic concurrency on ConcurTimeStamp. A record counts as deleted when DeletedDate differs
''' from EmptyDateValue. Server and Remote client types route data work through DalvaVanProvider
''' instead of local SQL.
''' </summary>
<DataContract> _
Public Class DeletedPack
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column shown to the user for this record. DisplayMember and FindMember return it, and
    ''' FieldNames.ComputerName is defined as this same constant, so renaming it renames the
    ''' ComputerName column everywhere in this class.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ComputerName"

    Public Const ClassNameToText As String = "Deleted Pack"
    Public Const TABLE_NAME As String = "[dbo].[DeletedPack]"
    ''' <summary>
    ''' Cached related objects for the Pack, Pallet and AppUser properties. Each getter compares the
    ''' cached object's ID with the matching foreign key and reloads only when they differ, so one
    ''' cached object is reused across reads.
    ''' </summary>
    Private _pack As Pack
    Private _pallet As Pallet
    Private _appUser As Torvovia.Core.AppUser
    ''' <summary> Record specific. True to skip db uniquess check. Do only when writing 'deleted Packs' back to db during a refresh  </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Validation text added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that
    ''' the stored stamp no longer matches this object's ConcurTimeStamp.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Gives base-class code a FilterArguments of this class's own nested type. Its constructor
    ''' adds the default DeletedDate parameter for this table.
    ''' </summary>
    Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Select used by the local branch of ListAsDataTable when OptionalStringArgument is empty. The
    ''' aliased [Computer Name] column is the display text, and LIST_SQL_ORDER_BY is appended after
    ''' any WHERE text.
    ''' </summary>
    Const LIST_SQL As String = "SELECT DeletedPackId, ComputerName As [Computer Name] FROM [dbo].[DeletedPack]"

    Const LIST_SQL_ORDER_BY As String = " ORDER BY ComputerName"

    ''' <summary>
    ''' Turns a property name used in a filter expression into its database column, e.g. a member
    ''' named "ComputerName" returns DISPLAY_FIELDNAME. Any name not in the list, including the
    ''' Pack, Pallet and AppUser object properties, throws NotSupportedException, so each new mapped
    ''' property needs a case here.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case "PackId" : Return FieldNames.PackId
            Case "PalletId" : Return FieldNames.PalletId
            Case "AppUserId" : Return FieldNames.AppUserId
            Case "ComputerName" : Return FieldNames.ComputerName
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns False for every instance, so this record type is marked as having no generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#Region " Properties "

    ''' <summary>
    ''' Text comes entirely from UniqueDescription, which reads the Pack property and so may open a
    ''' Pack record from the database.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary> Note: Base uses Client field description to compose unique description, but client ID value may not uniquely define them. </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder starts empty, so the separator test is false here and the result is just
            ' the related Pack's UniqueDescription. Reading Pack can throw ApplicationException if
            ' the Pack record cannot be opened.
            Dim S As New System.Text.StringBuilder
            If S.Length > 0 Then S.Append(", ")
            S.Append(Pack.UniqueDescription)
            Return S.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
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

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, which OpenRecord and DeleteRecord treat as "not provided".
            If IsDBNull(mDataRow(FieldNames.Id)) Then Return 0
            Return mDataRow(FieldNames.Id)
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so a later ID read returns 0 rather
            ' than failing.
            If (Value Is Nothing OrElse IsDBNull(Value)) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property

    <DisplayName("Pack")> _
    <Torvovia.Interfaces.RadPropertyKey(DeletedPack.TABLE_NAME, DeletedPack.FieldNames.PackId)> _
    <Required(ErrorMessage:="Pack is required")> _
    <UIHint("DDLPacks")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackId() As Integer
        Get
            ' Returns the raw row value. A new row starts at the column default of 0, which
            ' ValidateRecord rejects as "Pack must be specified".
            Return mDataRow(FieldNames.PackId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PackId) = value
        End Set
    End Property

    Public ReadOnly Property Pack As Pack
        Get
            ' The first read creates a blank Pack on the same sysArgs and transaction. Later reads
            ' compare IDs: with the cache at ID 5 and PackId set to 12, OpenRecord(12) runs. With
            ' PackId -1 the cache is reset by AddNew instead of being opened.
            If _pack Is Nothing Then
                _pack = New Pack(mSysArgs, mDbTransaction)
                _pack.AddNew()
            End If
            With _pack
                If CInt(.ID) <> PackId Then
                    If PackId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(PackId)
                        ' A failed open clears the cache before throwing, so the next read starts
                        ' again with a new Pack rather than keeping one half loaded.
                        If r.Result <> IMethodResult.MethodResultStatus.Ok Then
                            _pack = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pack
        End Get
    End Property

    <DisplayName("Pallet")> _
    <Torvovia.Interfaces.RadPropertyKey(DeletedPack.TABLE_NAME, DeletedPack.FieldNames.PalletId)> _
    <Required(ErrorMessage:="Pallet is required")> _
    <UIHint("DDLPallets")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PalletId() As Integer
        Get
            ' New rows start at -1 for this column. The Pallet property treats -1 as "use a blank
            ' new Pallet" rather than opening a record.
            Return mDataRow(FieldNames.PalletId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PalletId) = value
        End Set
    End Property

    Public ReadOnly Property Pallet As Pallet
        Get
            ' Same lazy load as Pack: a blank Pallet is created on first use, a new AddNew is done
            ' for -1, and OpenRecord runs only when the cached ID differs from PalletId. On
            ' failure the cache is cleared and ApplicationException is thrown.
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If CInt(.ID) <> PalletId Then
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(PalletId)
                        If r.Result <> IMethodResult.MethodResultStatus.Ok Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    <DisplayName("App User")> _
    <Torvovia.Interfaces.RadPropertyKey(DeletedPack.TABLE_NAME, DeletedPack.FieldNames.AppUserId)> _
    <Required(ErrorMessage:="App User is required")> _
    <UIHint("DDLAppUsers")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property AppUserId() As Integer
        Get
            ' Defaults to -1 in mDataTableInit. The AppUser property maps -1 to a blank new
            ' AppUser.
            Return mDataRow(FieldNames.AppUserId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.AppUserId) = value
        End Set
    End Property

    Public ReadOnly Property AppUser As Torvovia.Core.AppUser
        Get
            ' Lazy load of the related AppUser on this object's sysArgs and transaction. It
            ' reloads only when the cached ID differs from AppUserId and clears the cache before
            ' throwing when the open fails.
            If _appUser Is Nothing Then
                _appUser = New Torvovia.Core.AppUser(mSysArgs, mDbTransaction)
                _appUser.AddNew()
            End If
            With _appUser
                If CInt(.ID) <> AppUserId Then
                    If AppUserId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(AppUserId)
                        If r.Result <> IMethodResult.MethodResultStatus.Ok Then
                            _appUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _appUser
        End Get
    End Property

    <DisplayName("Computer Name")> _
    <Torvovia.Interfaces.RadPropertyKey(DeletedPack.TABLE_NAME, DeletedPack.DISPLAY_FIELDNAME)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Computer Name is required")> _
    Public Property ComputerName() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Input is trimmed before storing, so "  PC01 " is saved as "PC01". A value of only
            ' spaces becomes empty and then fails the ComputerName check in ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")> _
    <Torvovia.Interfaces.RadPropertyKey(DeletedPack.TABLE_NAME, DeletedPack.FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing is stored as Constants.EmptyDateValue. RecordIsDeleted is
            ' recomputed on every set, so assigning EmptyDateValue marks the record active and any
            ' other date marks it deleted.
            If value = Nothing Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <Torvovia.Interfaces.RadPropertyKey(DeletedPack.TABLE_NAME, DeletedPack.FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row without a value reads back as
            ' Nothing instead of throwing on the DBNull cast.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <Torvovia.Interfaces.RadPropertyKey(DeletedPack.TABLE_NAME, DeletedPack.FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' The stamp is read back from the database after each local save. DBNull maps to
            ' Nothing, and on an insert the parameter direction is Output, so no stamp is sent.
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

#Region " Record Add/Open/Sav/Del "

    Public Overrides Sub AddNew()
        ' Resets the object for an insert. OldId is 0 and the row is new, with DeletedDate set to
        ' EmptyDateValue so the record starts active. CreatedDateTime is set in memory only:
        ' CreateInsertDbCommand does not write that column.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field value but makes the object new with Id 0, so the next SaveRecord
        ' inserts a copy. The old ConcurTimeStamp stays in the row, but on insert the parameter is
        ' Output and its value is not sent.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no record. Any other value goes through CInt, so a non-numeric value throws
        ' InvalidCastException instead of returning False.
        If IsDBNull(value) Then Return False
        Dim x As New FilterArguments
        With x
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return RecordExists(x)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway DeletedPack supplies a row with this class's column set and defaults, which
        ' the base uses with FieldNames.ToArray to initialise the caller's row.
        Dim dr As DataRow = New DeletedPack(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    ''' <summary> Gets IDs matching code. </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of System.Int32)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in Visual Basic, so both 0 and Nothing return NotProvided without
        ' querying. Any other value is opened through an Id filter.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.NotProvided, "Unable to open record where Id has not been specified.")
        Dim x As New FilterArguments
        With x
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return OpenRecordByFilterArguments(x)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by the PackId column instead of the key. ValidateRecordUsingDatabase keeps PackId
    ''' unique among saved rows, so at most one row is expected to match.
    ''' </summary>
    Public Overloads Function OpenRecordByPackId(ByVal packId As Integer) As IMethodResult
        Dim x As New FilterArguments
        With x
            .ClearFilterParameters()
            .PackId("=") = packId
            Return OpenRecordByFilterArguments(x)
        End With
    End Function

    ''' <summary>
    ''' Checks for a row with the given PackId, using a filter that starts with
    ''' ClearFilterParameters.
    ''' </summary>
    Public Overloads Function RecordExistsForPackId(ByVal packId As Integer) As Boolean
        Dim x As New FilterArguments
        With x
            .ClearFilterParameters()
            .PackId("=") = packId
            Return RecordExists(x)
        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is fixed before saving: Created for a new object and Updated otherwise. It is
    ''' used both for the broadcast and for SaveRecordAudit.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim vrList As List(Of IValidateRecordResult)
        If mbIsNew Then action = IObjectEvents.zalbeRexAction.Created Else action = IObjectEvents.zalbeRexAction.Updated
        ' Server and Remote clients hand the save to DalvaVanProvider and skip the local validation
        ' below.
        Select Case mSysArgs.ClientType
            ' For remote and server clients the provider does the whole save. Its error text is
            ' written straight into the result's ErrorMessage, and the broadcast happens only when
            ' the provider reports success.
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Remote
                Dim result1 As New MethodResult
                With result1
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then Broadcast(action, ID)
                        .Result = IMethodResult.MethodResultStatus.Ok
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failed
                    End If
                End With
                Return result1
            Case Else
                ' Local order: clear ReOpenRequired, run field rules, then database rules. Any
                ' error returns before SQL is built. An object with no changes returns Ok without
                ' touching the database.
                Me.ReOpenRequired = False
                vrList = ValidateRecord()
                ValidateRecordUsingDatabase(vrList)
                If vrList.Count > 0 Then
                    Return New MethodResult(vrList)
                Else
                    If Me.HasChanges = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                    Else
                        Try
                            ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew.
                            ' Parameters must be added in the order the base expects.
                            Dim cmd As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                            ' No affected rows means the UPDATE's WHERE matched nothing: the row
                            ' is gone or its ConcurTimeStamp changed since it was loaded.
                            ' ReOpenRequired is set and NotFound is returned, with mDataRow left
                            ' unaccepted.
                            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)
                            End If

                            ' Only inserts take the new key from the ReturnId output. The stamp is
                            ' copied back on every save so the next update matches the row's
                            ' current ConcurTimeStamp.
                            If mbIsNew Then mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                            ' Audit runs before AcceptChanges, so it still sees the row's pending
                            ' changes. OldId is updated after the broadcast, so later updates and
                            ' stamp checks target the saved key.
                            SaveRecordAudit(action)
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then Broadcast(action, ID)
                            OldId = ID
                            mbIsNew = False
                            result.Result = IMethodResult.MethodResultStatus.Ok
                        Catch ex As Exception
                            ' Any exception in the save block becomes a failed MethodResult
                            ' carrying the exception. mbIsNew and OldId keep their earlier values,
                            ' so a retry repeats the same insert or update.
                            result = New MethodResult("Error Saving Deleted Pack", ex)
                        End Try
                        Return result
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Syncs the rows for one pallet with a checked list of pack IDs. parentId is used as PalletId,
    ''' checked IDs are added when missing and unchecked IDs are deleted when present. Example:
    ''' parentId 7, checked {3,4}, unchecked {5} ensures rows (7,3) and (7,4) exist and removes
    ''' (7,5).
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
        ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Remote
                Dim result1 As New MethodResult
                With result1
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Ok
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failed
                    End If
                End With
                Return result1
            Case Else
                ' Local branch. CInt throws for a non-numeric parentId or list entry, and a
                ' Nothing array throws on .Length. The method stops at the first failed save or
                ' delete, and work already done stays saved.
                Dim objId As Integer = CInt(parentId)
                Dim x As New FilterArguments
                With x
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .PalletId("=") = objId
                        .PackId("=") = checkedId
                        If Not RecordExists(x) Then
                            ' This object itself is reused as the record being inserted: AddNew
                            ' replaces mDataRow on each pass, so any record loaded here before the
                            ' call is discarded.
                            AddNew()
                            PalletId = objId
                            PackId = checkedId
                            Dim r1 As IMethodResult = SaveRecord(False) 'don't send individual events as above.
                            If r1.Result <> IMethodResult.MethodResultStatus.Ok Then Return r1
                        End If
                    Next
                    'delete items that are not in list.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .PalletId("=") = objId
                        .PackId("=") = unCheckedId
                        If RecordExists(x) Then
                            ' EnforceDelete is set on this instance and stays True after the
                            ' method returns. It then affects later DeleteRecord and
                            ' Delete...By... calls on the same object.
                            EnforceDelete = True
                            Dim result2 As IMethodResult = DeleteRecordsByFilterArguments(x, False, True)
                            If result2.Result <> IMethodResult.MethodResultStatus.Ok Then Return result2
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary> ! Base creates parameters in order required. Base requires parameter sequencing to be guaranteed! </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As Common.DbCommand
        Dim cmd As Common.DbCommand
        ' The INSERT/UPDATE choice follows mbIsNew while parameter direction follows bIsInsert.
        ' SaveRecord passes mbIsNew for both, so they agree there.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function


    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sql As New System.Text.StringBuilder
        Dim cmd As Common.DbCommand
        ' Column list and VALUES list must stay in the same order as the parameters added in
        ' SaveRecordDbCommandCreateAddParameters. CreatedDateTime and ConcurTimeStamp are left to
        ' the database.
        sql.Append("INSERT INTO [dbo].[DeletedPack](")
        sql.Append(FieldNames.PackId)
        sql.Append(", " & FieldNames.PalletId)
        sql.Append(", " & FieldNames.AppUserId)
        sql.Append(", " & FieldNames.ComputerName)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @" & FieldNames.PackId)
        sql.Append(", @" & FieldNames.PalletId)
        sql.Append(", @" & FieldNames.AppUserId)
        sql.Append(", @" & FieldNames.ComputerName)
        sql.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY returns the identity made by this INSERT in the same scope. The follow-up
        ' SELECT fills the ReturnId and ConcurTimeStamp outputs that SaveRecord reads.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DeletedPack] WHERE DeletedPackId= SCOPE_IDENTITY()") 'required whether or not concur is applicable.
        cmd = myDb.GetSqlStringCommand(sql.ToString)
        Return cmd
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        ' WhereId carries OldId, the key the row had when loaded or last saved, rather than the
        ' current ID.
        Const WhereId As String = "WhereId"
        Dim sql As New System.Text.StringBuilder
        Dim cmd As Common.DbCommand
        sql.Append("UPDATE [dbo].[DeletedPack] SET ")
        sql.Append(Me.SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the update hits the row only if its stamp still equals the value
        ' this object sent. Another user's save changes the stamp, this UPDATE affects zero rows,
        ' and SaveRecord returns NotFound.
        sql.Append(" WHERE DeletedPackId = @" & WhereId & " AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reloads the stamp after the update so the InputOutput parameter
        ' carries the new value back. It runs whether or not the UPDATE matched.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DeletedPack] WHERE DeletedPackId=@" & WhereId) 'required whether or not conCur applicable.
        cmd = myDb.GetSqlStringCommand(sql.ToString)
        myDb.AddInParameter(cmd, WhereId, DbType.Int32, OldId)
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PackId, System.Data.DbType.Int32, Me.PackId)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletId, System.Data.DbType.Int32, Me.PalletId)
        myDb.AddInParameter(myDbCommand, FieldNames.AppUserId, System.Data.DbType.Int32, Me.AppUserId)
        myDb.AddInParameter(myDbCommand, FieldNames.ComputerName, System.Data.DbType.String, Me.ComputerName)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, Me.DeletedDate)
        ' The cast requires the command to be a SqlCommand, so a non-SQL Server Database object
        ' here throws InvalidCastException.
        Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp is only received. On update it is sent as the value to match in the
        ' WHERE clause and then overwritten by the trailing SELECT.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is declared for both commands because both SQL texts assign it. SaveRecord
        ' reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

#End Region

#Region " Validation "

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Checks run in memory only. Example: PackId 0 and ComputerName "" give two errors, one
        ' per field. PalletId and AppUserId start at -1 in a new row, so this zero check does not
        ' fire for those defaults.
        Dim errors As New List(Of IValidateRecordResult)

        If Me.PackId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PackId, "Pack must be specified."))
        If Me.PalletId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.PalletId, "Pallet must be specified."))
        If Me.AppUserId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.AppUserId, "App User must be specified."))
        If String.IsNullOrEmpty(Me.ComputerName) Then errors.Add(New ValidateRecordResult(FieldNames.ComputerName, "Computer Name must be specified."))

        Return errors
    End Function

    ''' <summary> Perform record related validations that requires database, e.g. Is record unique with respect to database. </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Uniqueness is on PackId alone, excluding this record's own ID, so re-saving an existing
        ' row does not count against itself. Example: saving ID 8 with PackId 12 fails if any
        ' other row has PackId 12.
        Dim x As New FilterArguments
        With x
            .ClearFilterParameters()
            .PackId("=") = Me.PackId
            .Id("<>") = CInt(ID)
            ' The uniqueness check is skipped only when SkipDbUniquesness is set and the object is
            ' new, so updates are always checked. The stamp check runs in every case.
            If Not (SkipDbUniquesness AndAlso IsNew) AndAlso RecordCount(x) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.PackId, "A record with this Pack already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End With
    End Sub

    ''' <summary> 
    ''' Return whether concur timestamp field has changed in the database. Use this to check if another user has modified the record. 
    ''' If the record has been deleted since the selected concurtimestamp, true will also be returned.
    ''' If TABLE_NAME.FieldNames.ConcurTimeStamp is not implemented, will return true.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' A table without a stamp column would always report current. FieldNames.ConcurTimeStamp
        ' is a non-empty constant, so the filtered lookup runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim x As New FilterArguments
        With x
            .ClearFilterParameters()
            ' Matches on OldId, the key the stamp was read with, together with this object's
            ' stamp. The base overload decides the result from that filter.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(x)
        End With
    End Function

#End Region

#Region " Deletion "

    ''' <summary> Virtual base handles deletion. Overload to enforce deletion of RecordIsDeleted flag = True </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) catches only an Integer 0. Any other key type goes on to the provider or to
        ' OpenRecord, which applies its own zero check.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.NotProvided, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.Id & " has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Remote
                Dim result1 As IMethodResult = New MethodResult
                With result1
                    ' Remote and server clients pass EnforceDelete to the provider, which does the
                    ' whole delete. A broadcast follows only a successful provider call.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        .Result = IMethodResult.MethodResultStatus.Ok
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failed
                    End If
                End With
                Return result1
            Case Else
                Try
                    Dim result As IMethodResult = OpenRecord(value)
                    ' Reopens the row first. If it opened, its DeletedDate is earlier than the
                    ' server date and EnforceDelete is off, Ok is returned without deleting
                    ' anything. A failed open returns its own result on the next line.
                    If result.Result = IMethodResult.MethodResultStatus.Ok AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok) 'Note: this STOPS normal users deleting items that have previously been deleted, and SysManagers who MUST use enforceDelete = true.
                    If result.Result <> IMethodResult.MethodResultStatus.Ok Then Return result
                    ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                    ' passed, so in this branch warnings never block the delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Ok Then Return result
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Ok Then Return result
                    Dim x As New FilterArguments
                    With x
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The delete is built from an Id filter through the base
                        ' CreateDeleteDbCommand and runs inside mDbTransaction when one was given.
                        ' The affected-row count is not checked.
                        Using cmd As Common.DbCommand = CreateDeleteDbCommand(x)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                    End With
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                Catch ex As Exception
                    ' SQL Server error number 547 is turned into the message built by
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                    ' exception is wrapped with the class name and the exception message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Return New MethodResult("Error Deleting 'Deleted Pack' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary> 
    ''' Test record for constraints. Called on single object. Caller must specify recordExists
    ''' Overload in class if tests more than foreignkeys required.
    ''' Use ignoreWarnings to bypass record checks that may generate warnings.
    ''' </summary>
    ''' <param name="value">Object id value.</param>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as NotProvided. The remote branch turns the provider's Boolean into Ok or
        ' NotProvided and fills ErrorMessage and WarningMessage directly.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.NotProvided)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Remote
                With result
                    result.Result = If(mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings), IMethodResult.MethodResultStatus.Ok, IMethodResult.MethodResultStatus.NotProvided)
                End With
                Return result
            Case Else
                Dim sName As String = Me.ClassNameAsWords
                ' The local branch reads the messages of the result created just above: the first
                ' matching branch returns it as is, ignoreWarnings returns a new Ok, and the final
                ' branch turns it into Ok.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Ok
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Delegates to the base, handing it a new DeletedPack built from mSysArgs as the working
        ' instance.
        Return MyBase.DeleteRecordsByIds(New BusinessObjects.DeletedPack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter holds only what the FilterArguments constructor adds, so its scope depends on
        ' that default DeletedDate parameter. Broadcasts and the ignore-warnings option are both
        ' off.
        Dim fArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(fArgs, False, False)
    End Function

    ''' <summary> Call before this record deletes itself.  </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Returns Ok for every call, so DeleteRecord never stops at this step. Any child cleanup
        ' added later must return a non-Ok result to stop the delete.
        Try
            'deleting child records not necessary
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Deleted Pack", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim x As New FilterArguments
        ' When EnforceDelete is on, the filter is cleared, so the default DeletedDate parameter
        ' added by the constructor does not narrow an enforced delete.
        If EnforceDelete Then x.ClearFilterParameters()
        Return x
    End Function

    ''' <summary>
    ''' Deletes every row with this PackId through the base filter delete. Whether already-deleted
    ''' rows are included depends on EnforceDelete through GetDeleteFilterArguments.
    ''' </summary>
    Public Overloads Function DeleteRecordsByPackId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim x As FilterArguments = GetDeleteFilterArguments()
        With x
            .PackId("=") = value
            Return DeleteRecordsByFilterArguments(x, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' Same pattern as DeleteRecordsByPackId but on PalletId, so one call can remove many rows.
    ''' </summary>
    Public Overloads Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim x As FilterArguments = GetDeleteFilterArguments()
        With x
            .PalletId("=") = value
            Return DeleteRecordsByFilterArguments(x, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' Same pattern on AppUserId, with EnforceDelete controlling whether the default DeletedDate
    ''' parameter stays in the filter.
    ''' </summary>
    Public Overloads Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim x As FilterArguments = GetDeleteFilterArguments()
        With x
            .AppUserId("=") = value
            Return DeleteRecordsByFilterArguments(x, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so the body always runs. A separate
        ' instance is used, so this object's own mDataRow is not changed.
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim o As New DeletedPack(mSysArgs, mDbTransaction)
            Dim r As IMethodResult = o.OpenRecord(value)
            If r.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New InvalidOperationException(r.ErrorMessage)
            ' The child cutoff is taken before DeletedDate is cleared: a row deleted at 10:30
            ' passes 10:29 to ReActivateChildRecords. Both the open and the save throw
            ' InvalidOperationException with the provider's or validator's message on failure.
            Dim d As Date = o.DeletedDate.AddMinutes(-1)
            o.DeletedDate = Constants.EmptyDateValue
            ' This save goes through SaveRecord's full validation, so a PackId now held by another
            ' row makes the reactivation fail with the uniqueness error.
            r = o.SaveRecord()
            If r.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New InvalidOperationException(r.ErrorMessage)
            ReActivateChildRecords(value, d)
        End If
    End Sub

    ''' <summary> Optionally overload in class if tests more than foreignkeys required. </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'None required
    End Sub

#End Region

#Region " Lists "

    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of DeletedPack)
        Dim list As New List(Of DeletedPack)
        Dim t As DataTable
        Dim o As DeletedPack
        ' Selects the same eight columns as FieldNames.OpenRecordSelect, so OpenRecordByDataRow
        ' finds every field it maps.
        Dim sqlData As String = "SELECT " &
            " " & FieldNames.Id &
            ", " & FieldNames.PackId &
            ", " & FieldNames.PalletId &
            ", " & FieldNames.AppUserId &
            ", " & FieldNames.ComputerName &
            ", " & FieldNames.DeletedDate &
            ", " & FieldNames.CreatedDateTime &
            ", " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME
        Dim sqlEndData As String = String.Empty
        ' Runs locally for every client type, since no DalvaVanProvider branch exists here. Each
        ' row becomes its own new DeletedPack sharing mSysArgs and mDbTransaction.
        Using c As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlData, sqlEndData)
            t = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, c)
        End Using
        For Each r As DataRow In t.Rows
            o = New DeletedPack(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(r)
            list.Add(o)
        Next r
        Return list
    End Function

    ''' <summary> Hides standard list function so we can return strongly typed list. 
    '''  Use Clone() method to create a separate instance of this object if you don't want it to reference the current object instance.
    ''' </summary>
    Public Function DeletedPacks() As IQueryable(Of DeletedPack)
        ' A new FilterArguments carries the constructor's default DeletedDate parameter, so this
        ' list is filtered by it.
        Return DeletedPacks(New FilterArguments)
    End Function

    ''' <summary> Hides standard list function so we can return strongly typed list. 
    '''  Use Clone() method to create a separate instance of this object if you don't want it to reference the current object instance.
    ''' </summary>
    Private Function DeletedPacks(ByVal filterArgs As IFilterArguments) As IQueryable(Of DeletedPack)
        Dim list As New List(Of DeletedPack)
        Dim t As DataTable
        Dim o As DeletedPack
        Dim sqlData As String = "SELECT " &
            " " & FieldNames.Id &
            ", " & FieldNames.PackId &
            ", " & FieldNames.PalletId &
            ", " & FieldNames.AppUserId &
            ", " & FieldNames.ComputerName &
            ", " & FieldNames.DeletedDate &
            ", " & FieldNames.CreatedDateTime &
            ", " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME
        Dim sqlEndData As String = String.Empty
        Using c As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlData, sqlEndData)
            t = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, c)
        End Using
        For Each r As DataRow In t.Rows
            o = New DeletedPack(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(r)
            list.Add(o)
        Next r
        ' The list is copied to an array before AsQueryable, so the result is an in-memory
        ' snapshot. Later LINQ operators run over these objects and do not query the database.
        Return list.ToArray.AsQueryable
    End Function

    ''' <summary> Use this variation of ListAsDataTable so you can specify a different 'OrderBy' by overriding ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal orderby as string).</summary>
    Public Overrides Function ListAsDataTable() As DataTable
        ' Starts from a new FilterArguments, so the default DeletedDate parameter applies.
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary> Custom alternative list to be returned as data table. Based on ListStoredProc or List SQL in this class. </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Remote
                ' Remote and server clients get the provider's table directly. The SQL below is
                ' used only for other client types.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlData, sqlEndData, sqlOrderBy, sqlGroupBy As String
                ' Only an empty OptionalStringArgument is handled. Any other value throws
                ' NotImplementedException instead of falling back to LIST_SQL.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlData = LIST_SQL
                        sqlEndData = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The variable named sqlOrderBy receives the WHERE text built from the filter. It
                ' is passed in that slot to CreateCommand, and LIST_SQL_ORDER_BY goes in as the
                ' end text.
                sqlOrderBy = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Dim t As DataTable
                Using c As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlData, sqlOrderBy, sqlEndData, sqlGroupBy)
                    t = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, c)
                End Using
                Return t
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary> Custom alternative list to be returned as data table. Based on ListStoredProc or List SQL in this class. </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlData, sqlEndData, sqlOrderBy, sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlEndData = ""
                ' LEFT OUTER JOIN keeps DeletedPack rows whose Pack row is missing, showing a null
                ' [Pack] instead of dropping them. The first empty sqlEndData is replaced by the
                ' ORDER BY below.
                sqlData = "SELECT " &
                    " [dbo].[DeletedPack].DeletedPackId As [ID]" &
                    ", [dbo].[Pack].PackNumber AS [Pack]" &
                    " FROM " & TABLE_NAME &
                    " " & " LEFT OUTER JOIN [dbo].[Pack] ON [dbo].[DeletedPack].PackId = [dbo].[Pack].PackID"
                sqlEndData = " ORDER BY dbo.Pack.PackNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' As in ListAsDataTable, the WHERE text built from the filter travels in the sqlOrderBy
        ' variable and the ORDER BY in sqlEndData.
        sqlOrderBy = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlData, sqlOrderBy, sqlEndData, sqlGroupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Checks uniqueness within an in-memory table on PackId, the same rule
        ' ValidateRecordUsingDatabase enforces against the database. GetMappedFieldNames converts
        ' the name to that table's column naming first.
        Dim fields() As String = {FieldNames.PackId}
        fields = Me.GetMappedFieldNames(fields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sqlOrderBy As String = String.Empty
        Return FetchList(filterArgs, sqlOrderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a new FilterArguments, which also brings in the
        ' default DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sqlSelect, sqlOrderBy, sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs drop any row whose Pack, Pallet or AppUser row is missing, so this
                ' list can have fewer rows than the combo list. PalletId and AppUserId of -1 match
                ' only if such rows exist.
                sqlSelect = "SELECT" &
                    " [dbo].[DeletedPack].DeletedPackId AS [ID]" &
                    ", dbo.Pack.PackID" &
                    ", dbo.Pack.PackNumber AS [Pack]" &
                    ", dbo.Pallet.PalletId" &
                    ", dbo.Pallet.PalletNumber AS [Pallet]" &
                    ", Core.AppUser.AppUserId" &
                    ", Core.AppUser.AppUserName AS [App User]" &
                    ", [dbo].[DeletedPack].ComputerName AS [Computer Name]" &
                    ", [dbo].[DeletedPack].DeletedDate AS [Deleted Date]" &
                    ", [dbo].[DeletedPack].ConcurTimeStamp AS [Concur Time Stamp]" &
                    " FROM [dbo].[DeletedPack] " &
                    " INNER JOIN dbo.Pack ON [dbo].[DeletedPack].[PackId] = dbo.Pack.[PackID]" &
                    " INNER JOIN dbo.Pallet ON [dbo].[DeletedPack].[PalletId] = dbo.Pallet.[PalletId]" &
                    " INNER JOIN Core.AppUser ON [dbo].[DeletedPack].[AppUserId] = Core.AppUser.[AppUserId]"
                sqlGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text from the filter and the caller's orderBySql are passed separately to the
        ' base FetchList.
        sqlOrderBy = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, sqlOrderBy, orderBySql, sqlGroupBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined locally, so the local branch always throws
                ' NotImplementedException naming the fetch name and type.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are handled locally: errmsg is set and False is returned for
                ' every name.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Remote
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' The DataSet overload behaves the same locally, always returning False with a
                ' message naming the unsupported fetch name.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary> Strongly typed list, overloading base class list. </summary>
    Public Function ListAsDeletedPacks() As List(Of DeletedPack)
        ' Passes Nothing rather than a new FilterArguments, so no default DeletedDate parameter is
        ' built here. The filtering used is whatever CreateCommand applies for a Nothing filter.
        Return ListAsDeletedPacks(Nothing)
    End Function

    ''' <summary> Hides standard list function so we can return strongly typed list. </summary>
    ''' <remarks>Note: should always return an empty list if no records exist!</remarks>
    Private Function ListAsDeletedPacks(ByVal filterArgs As IFilterArguments) As List(Of DeletedPack)
        Dim list As New List(Of DeletedPack)
        Dim t As DataTable
        Dim o As DeletedPack
        Dim sqlData As String = "SELECT " &
            " " & FieldNames.Id &
            ", " & FieldNames.PackId &
            ", " & FieldNames.PalletId &
            ", " & FieldNames.AppUserId &
            ", " & FieldNames.ComputerName &
            ", " & FieldNames.DeletedDate &
            ", " & FieldNames.CreatedDateTime &
            ", " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME
        Dim sqlEndData As String = String.Empty
        Using c As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlData, sqlEndData)
            t = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, c)
        End Using
        For Each r As DataRow In t.Rows
            o = New DeletedPack(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(r)
            list.Add(o)
        Next r
        Return list
    End Function

    Public Function ListAsDeletedPacksWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of DeletedPack)
        Dim list As New List(Of DeletedPack)
        ' The base FetchListWithProperties chooses the columns from propertyList. Each row is then
        ' loaded into a new DeletedPack through OpenRecordByDataRow.
        Dim t As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim o As DeletedPack
        For Each r As DataRow In t.Rows
            o = New DeletedPack(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(r)
            list.Add(o)
        Next r
        Return list
    End Function

#Region " Additional ListsBy/GroupBy Field "

    ''' <summary> Hides standard list function so we can return strongly typed list.  
    '''   Use Clone() method to create a separate instance of this object if you don't want it to reference the current object instance.
    ''' </summary> 
    Public Function DeletedPacksByPackId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DeletedPack)
        ' Filters on DeletedDate at or after the given date plus an exact PackId. This same
        ' date-plus-key pattern repeats in the By... list, combo and count methods that follow.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PackId("=") = value
        Return DeletedPacks(x)
    End Function

    ''' <summary>Custom alternative list to be returned as data table. Based on ListStoredProc or List SQL in this class. Optional filter argument.</summary>
    Public Overloads Function ListAsDataTableByPackId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Goes through ListAsDataTable, so remote clients still use the provider while the date
        ' and PackId filters are kept.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PackId("=") = value
        Return ListAsDataTable(x)
    End Function

    ''' <summary>returns list based on underlying table, optionally filtered list of columns AsProperty list of objects. </summary>
    Public Overloads Function ListAsDeletedPacksByPackId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of DeletedPack)
        ' Returns loaded objects instead of a table, using the same DeletedDate >= and PackId =
        ' filter.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PackId("=") = value
        Return ListAsDeletedPacks(x)
    End Function

    ''' <summary>Custom combocontrol returner. Based on ListStoredProc or List SQL in this class. Optional filter argument. Returns item Id and description.</summary>
    Public Function FetchListForComboControlByPackId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Combo version of the PackId lookup, returning ID and Pack number rows ordered by
        ' PackNumber.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PackId("=") = value
        Return FetchListForComboControl(x)
    End Function

    ''' <summary> Hides standard list function so we can return strongly typed list.  
    '''   Use Clone() method to create a separate instance of this object if you don't want it to reference the current object instance.
    ''' </summary> 
    Public Function DeletedPacksByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DeletedPack)
        ' PalletId variant: DeletedDate at or after the given date together with an exact
        ' PalletId, returned as an in-memory queryable.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PalletId("=") = value
        Return DeletedPacks(x)
    End Function

    ''' <summary>Custom alternative list to be returned as data table. Based on ListStoredProc or List SQL in this class. Optional filter argument.</summary>
    Public Overloads Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Table form of the PalletId lookup. Remote clients are served by the provider through
        ' ListAsDataTable.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PalletId("=") = value
        Return ListAsDataTable(x)
    End Function

    ''' <summary>returns list based on underlying table, optionally filtered list of columns AsProperty list of objects. </summary>
    Public Overloads Function ListAsDeletedPacksByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of DeletedPack)
        ' Object-list form of the PalletId lookup, built by the private ListAsDeletedPacks.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PalletId("=") = value
        Return ListAsDeletedPacks(x)
    End Function

    ''' <summary>Custom combocontrol returner. Based on ListStoredProc or List SQL in this class. Optional filter argument. Returns item Id and description.</summary>
    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Combo form of the PalletId lookup through FetchListForComboControl.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PalletId("=") = value
        Return FetchListForComboControl(x)
    End Function

    ''' <summary> Hides standard list function so we can return strongly typed list.  
    '''   Use Clone() method to create a separate instance of this object if you don't want it to reference the current object instance.
    ''' </summary> 
    Public Function DeletedPacksByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DeletedPack)
        ' AppUserId variant of the same date-plus-key filter, returned as an in-memory queryable.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.AppUserId("=") = value
        Return DeletedPacks(x)
    End Function

    ''' <summary>Custom alternative list to be returned as data table. Based on ListStoredProc or List SQL in this class. Optional filter argument.</summary>
    Public Overloads Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Table form of the AppUserId lookup.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.AppUserId("=") = value
        Return ListAsDataTable(x)
    End Function

    ''' <summary>returns list based on underlying table, optionally filtered list of columns AsProperty list of objects. </summary>
    Public Overloads Function ListAsDeletedPacksByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of DeletedPack)
        ' Object-list form of the AppUserId lookup.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.AppUserId("=") = value
        Return ListAsDeletedPacks(x)
    End Function

    ''' <summary>Custom combocontrol returner. Based on ListStoredProc or List SQL in this class. Optional filter argument. Returns item Id and description.</summary>
    Public Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Combo form of the AppUserId lookup.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.AppUserId("=") = value
        Return FetchListForComboControl(x)
    End Function

    ''' <summary> Hides standard list function so we can return strongly typed list.  
    '''   Use Clone() method to create a separate instance of this object if you don't want it to reference the current object instance.
    ''' </summary> 
    Public Function DeletedPacksByDeletedDate(ByVal value As Date) As IQueryable(Of DeletedPack)
        ' Filters only on DeletedDate at or after the value, with no key column.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = value
        Return DeletedPacks(x)
    End Function

    ''' <summary>Custom alternative list to be returned as data table. Based on ListStoredProc or List SQL in this class. Optional filter argument.</summary>
    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        ' Table form of the DeletedDate-only filter.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = value
        Return ListAsDataTable(x)
    End Function

    ''' <summary>returns list based on underlying table, optionally filtered list of columns AsProperty list of objects. </summary>
    Public Overloads Function ListAsDeletedPacksByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of DeletedPack)
        ' Object-list form of the DeletedDate-only filter.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = value
        Return ListAsDeletedPacks(x)
    End Function

    ''' <summary>Custom combocontrol returner. Based on ListStoredProc or List SQL in this class. Optional filter argument. Returns item Id and description.</summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        ' Combo form of the DeletedDate-only filter.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = value
        Return FetchListForComboControl(x)
    End Function

#End Region

#Region " Record Count by property "

    ''' <summary>
    ''' Return number of records matching supplied filter argument
    ''' </summary>
    Public Overloads Function RecordCountByPackId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts rows through the base RecordCount with the same DeletedDate >= and PackId =
        ' filter as the PackId lists, so counts and lists agree.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PackId("=") = value
        Return RecordCount(x)
    End Function

    ''' <summary>
    ''' Return number of records matching supplied filter argument
    ''' </summary>
    Public Overloads Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Count of rows for a pallet from the given DeletedDate onward.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.PalletId("=") = value
        Return RecordCount(x)
    End Function

    ''' <summary>
    ''' Return number of records matching supplied filter argument
    ''' </summary>
    Public Overloads Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Count of rows for an app user from the given DeletedDate onward.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = deletedDate
        x.AppUserId("=") = value
        Return RecordCount(x)
    End Function

    ''' <summary>
    ''' Return number of records matching supplied filter argument
    ''' </summary>
    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Count of rows whose DeletedDate is at or after the value.
        Dim x As New FilterArguments
        x.DeletedDate(">=") = value
        Return RecordCount(x)
    End Function

#End Region

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Typed filter builder for this table. Each property setter records one condition as table,
    ''' column, DbType, value and operator through SetFilter. Each getter returns the stored value
    ''' or a default such as 0, "" or Nothing when that condition is not set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Dates "

#End Region

#Region "L1 fields"
#Region "Nullable"
#End Region
#End Region

#Region "L2 fields"
#Region " Category.Type "
#End Region

#Region "Nullable"
#End Region
#End Region

#Region "L3 fields"
#End Region


#Region " Properties "

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads 0 when no Id condition is set. The indexer's operator argument is used
                ' only by the setter, e.g. Id("<>") = 8 excludes key 8.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the PackId filter. It writes to the same column key as PackId, so setting
        ''' both on one filter may replace one with the other inside the base.
        ''' </summary>
        Public Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(TABLE_NAME, FieldNames.PackId, New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.AppUserId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.AppUserId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ComputerName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                ' Passed as DbType.AnsiString, while SaveRecordDbCommandCreateAddParameters sends
                ' ComputerName as DbType.String.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary> Sets a date range filter. </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from-to range on DeletedDate through the base SetDateRange, as an alternative
            ' to a single operator condition.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary> Sets a date range filter. </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Passed as DbType.Binary. IsTimeStampCurrent uses this with "=" to compare a
                ' stored stamp byte for byte.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the base's default DeletedDate parameter. The callers
            ' here call ClearFilterParameters, or GetDeleteFilterArguments does when EnforceDelete
            ' is on, where that default must not apply.
            MyBase.AddDefaultDeletedDateParameter( _
                TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Column names used in SQL text, DataTable columns and filters. Id and DeletedPackId hold the
    ''' same column name, so either can be used as the key.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "DeletedPackId"

        Public Const DeletedPackId As String = "DeletedPackId"
        Public Const PackId As String = "PackId"
        Public Const PalletId As String = "PalletId"
        Public Const AppUserId As String = "AppUserId"
        Public Const ComputerName As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Column order matches ToArray and mDataTableInit. The base uses it as the select for
        ''' opening one record, through GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
            " " & FieldNames.Id &
            ", " & FieldNames.PackId &
            ", " & FieldNames.PalletId &
            ", " & FieldNames.AppUserId &
            ", " & FieldNames.ComputerName &
            ", " & FieldNames.DeletedDate &
            ", " & FieldNames.CreatedDateTime &
            ", " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME

        Public Shared Function ToArray() As String()
            ' Uses DeletedPackId for the key column, which has the same value as Id, followed by
            ' the other columns in table order.
            Dim x As String() = {FieldNames.DeletedPackId,
                FieldNames.PackId,
                FieldNames.PalletId,
                FieldNames.AppUserId,
                FieldNames.ComputerName,
                DeletedDate,
                FieldNames.CreatedDateTime,
                FieldNames.ConcurTimeStamp}
            Return x
        End Function
    End Class

#Region " XBase Overloads "

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " RecordState Overloads "

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Copies the current row into a dictionary through Torvovia.Core.Data, in the form the
            ' RecordData setter accepts back.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created by NewData before values are copied. The state flags are
            ' then derived from the loaded values: OldId from ID, new when Id is 0, deleted when
            ' DeletedDate differs from EmptyDateValue.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Shared setup for all constructors. UsesDeletedDate marks this type as one that deletes by
    ''' DeletedDate, and ClassNameAsWords is the name used in error messages.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Protected Overrides Sub mDataTableInit()
        Const sKeyField As String = FieldNames.Id
        mDataTable = New DataTable()
        With mDataTable
            ' Defaults shape new records: keys 0 for Id and PackId, -1 for PalletId and AppUserId,
            ' "" for ComputerName and EmptyDateValue for DeletedDate. CreatedDateTime has no
            ' default, so it is DBNull until AddNew or a load sets it.
            .Columns.Add(New DataColumn(FieldNames.DeletedPackId, GetType(Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.PackId, GetType(Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.PalletId, GetType(Int32)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.AppUserId, GetType(Int32)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.ComputerName, GetType(System.String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
        End With
    End Sub

#End Region

End Class
